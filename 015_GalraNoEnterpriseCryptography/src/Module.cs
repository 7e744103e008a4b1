/*
 * Registers one shared NgSha1 instance as the container's answer for every INgSha1 request.
 */
using GalraNo.Enterprise.Cryptography.Interfaces;
using Prism.Ioc;
using Prism.Modularity;

namespace GalraNo.Enterprise.Cryptography
{
    /// <summary>
    /// OnDemand keeps Prism from loading this module until something explicitly asks for it.
    /// </summary>
    [Module(ModuleName = "GalraNo.Enterprise.Cryptography", OnDemand = true)]
    public class Module : IModule
    {
        public void OnInitialized(IContainerProvider containerProvider)
        {
        }

        public void RegisterTypes(IContainerRegistry containerRegistry)
        {
            containerRegistry.RegisterSingleton<INgSha1, NgSha1>();
        }
    }
}
