using GalraNo.Data;
using System.Data.SqlClient;

namespace GalraNo.Shared.Core
{
    /// <summary>
    /// Any Application Settings for Service should extend this class
    /// Object Derived from this class can be pass to Service as a constructor
    /// parameter to configure,besides default configuration the service
    /// </summary>
    /// <remarks> 
    /// Any Application Settings for Service should extend this class 
    /// Object Derived from this class can be pass to Service as a constructor 
    /// parameter to configure,besides default configuration the service
    /// </remarks> 
    public class ApplicationSettingsBase
    {
        /// <summary>
        /// The connection string is resolved once, at construction; if reading it fails,
        /// AppSettingReader returns an empty string, so derived settings may hold "" rather than
        /// null.
        /// </summary>
        public ApplicationSettingsBase()
        {
            DbConnectionString = new AppSettingReader().GetConnectionString();
        }

        /// <summary>
        /// Property that holds the ConnectionString should be use for the current Service to logon to
        /// the specific TenantDatabase
        /// </summary>
        public string DbConnectionString { get; private set; }
    }
}
