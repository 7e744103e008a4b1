/*
 * Forwards each user-settings call through the base proxy's channel, which the constructor opens
 * at the given address. Every method passes an operation name, plus any arguments, to Invoke and
 * returns its typed result.
 */
namespace GalraNo.Proxy.UserSettings
{
    using System.Collections.Generic;
    using System.Diagnostics.Contracts;
    using System.Reflection;

    using GalraNo.Contract.OrganizationalUnits;
    using GalraNo.Contract.UserSettings;
    using GalraNo.iFX.Proxy;

    public class UserSettingsProxy : IntranetProxyBase<IUserSettingsManager>, IUserSettingsManager
    {
        public UserSettingsProxy(string baseAddress)
            : base()
        {
            Contract.Requires(baseAddress != null);
            // Opening the channel here means every Invoke below goes to baseAddress.
            this.OpenChannel(baseAddress);
        }

        #region CI

        public UserSettings Get()
        {
            // The operation name is read from this method by reflection, so renaming the method
            // changes the name sent.
            return this.Invoke<UserSettings>(MethodBase.GetCurrentMethod().Name);
        }

        public IEnumerable<Enterprise> GetEnterprises()
        {
            return this.Invoke<IEnumerable<Enterprise>>("GetEnterprises");
        }

        public IEnumerable<Practice> GetPractices(IEnumerable<Enterprise> enterprises, string filter)
        {
            // Both arguments are forwarded unchanged after the name.
            return this.Invoke<IEnumerable<Practice>>("GetPractices", enterprises, filter);
        }

        public IEnumerable<Location> GetLocations()
        {
            return this.Invoke<IEnumerable<Location>>("GetLocations");
        }

        #endregion
    }
}
