namespace GalraNo.iFX.Contract
{
    /// <summary>
    /// Marks a service contract that an intranet proxy calls.
    /// </summary>
    public interface IService
    {
    }
}
