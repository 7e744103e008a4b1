using GalraNo.Core.Logging;

namespace GalraNo.Core.Context
{
    /// <summary>The context of one call, carrying the logger its code writes to.</summary>
    public interface IExecutionContext
    {
        ICoreLogger Log { get; }
    }
}
