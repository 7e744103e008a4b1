namespace GalraNo.Shared.Core.Entities
{
    /// <summary>Marks an entity that is the root of an aggregate, the unit a repository stores.</summary>
    public interface IAggregate
    {
    }
}
