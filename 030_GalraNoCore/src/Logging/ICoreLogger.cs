namespace GalraNo.Core.Logging
{
    public interface ICoreLogger
    {
        void Error(string message);
    }
}
