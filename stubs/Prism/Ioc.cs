// Stand-in for Prism's Prism.Ioc container abstractions (IContainerRegistry, IContainerProvider).
namespace Prism.Ioc
{
    public interface IContainerRegistry
    {
        IContainerRegistry RegisterSingleton<TFrom, TTo>() where TTo : TFrom;
    }

    public interface IContainerProvider
    {
    }
}
