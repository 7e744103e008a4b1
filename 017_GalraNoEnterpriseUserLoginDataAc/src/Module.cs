/*
 * On-demand Prism module that registers both data-access classes as container singletons.
 */
using Prism.Ioc;
using Prism.Modularity;

namespace GalraNo.Enterprise.UserLoginDataAccess
{
    [Module(ModuleName = "GalraNo.Enterprise.UserLoginDataAccess", OnDemand = true)]
    public class Module : IModule
    {
        public void OnInitialized(IContainerProvider containerProvider)
        {
        }

        public void RegisterTypes(IContainerRegistry containerRegistry)
        {
            // Each class keeps only its ISolaireApi reference, so one shared instance per
            // interface carries no per-call state.
            containerRegistry.RegisterSingleton<ILdapDataAccess, LdapDataAccess>();
            containerRegistry.RegisterSingleton<IUserLoginDataAccess, UserLogonDataAccess>();
        }
    }
}
