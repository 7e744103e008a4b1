using Prism.Ioc;
using GalraNo.Enterprise.UserLogin.Interfaces;
using Prism.Modularity;

namespace GalraNo.Enterprise.UserLogin
{
    /// <summary>Responsible for registering User Login dependencies</summary>
    [Module(ModuleName = "GalraNo.Enterprise.UserLogin", OnDemand = true)]
    public class Module : IModule
    {
        /// <summary>Called when the module has been initialized.</summary>
        /// <param name="containerProvider">The container provider.</param>
        /// <returns>Nothing.</returns>
        /// <remarks>Performs custom initialization for this module, if any.</remarks>
        public void OnInitialized(IContainerProvider containerProvider)
        {
        }

        /// <summary>Registers this module's dependencies with the specified container registry.</summary>
        /// <param name="containerRegistry">The container to register this module's dependencies in.</param>
        /// <returns>Nothing.</returns>
        /// <remarks>Registers the LDAP and user access token services as singletons.</remarks>
        public void RegisterTypes(IContainerRegistry containerRegistry)
        {
            containerRegistry.RegisterSingleton<ILdap, Ldap>();
            containerRegistry.RegisterSingleton<IUserAccessToken, UserAccessToken>();
        }
    }
}
