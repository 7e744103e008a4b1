using System;
using System.Data.SqlClient;
using Microsoft.Win32;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Shared.Core.Exceptions;

namespace GalraNo.Shared.Core
{
    /// <summary>
    /// This class can be used to retrieve GalraNo Config settings for the Current runtime environment
    /// </summary>
    public class AppSettingReader
    {
        /// <summary>
        /// Registry path under HKLM; the DSN name is appended to read that data source's ODBC
        /// settings.
        /// </summary>
        internal static string FileIniPath = @"Software\ODBC\ODBC.INI\";
        internal AppConfig NgConfig = AppConfig.Instance;
        internal string NgConfigIniFile = @"NGConfig.ini";

        /// <summary>
        /// Returns an empty string when a SmartDBException or DomainException is handled; any other
        /// exception propagates to the caller.
        /// </summary>
        public string GetConnectionString()
        {
            try
            {
                var systemFolder = Environment.GetFolderPath(Environment.SpecialFolder.Windows) + "\\";
                Logger.Info("AppSettingReader.GetConnectionString : Checking for NgConfig in " + systemFolder);

                if(NgConfig == null)
                    throw new DomainException("AppSettingReader.GetConnectionString : NgConfig is null");

                // The INI file name is switched only when NGConfig.ini exists in the Windows
                // folder; otherwise AppConfig keeps whatever file name it already had.
                if (System.IO.File.Exists(systemFolder + NgConfigIniFile))
                {
                    NgConfig.INI_FileName = NgConfigIniFile;
                }

                var dsn = NgConfig.GetDSN();
                string uid = string.Empty, uidPd = string.Empty;
                // User id and password are read only for DSNs that are not trusted connections;
                // trusted ones pass empty credentials.
                if (!IsDataSourceTrustedConnection(dsn))
                {
                    uid = NgConfig.GetUID();
                    uidPd = NgConfig.GetPWD();
                }
                using (var databaseClient = new DatabaseClient(InstanceMgr.ProcessInstance, dsn, uid, uidPd))
                {
                    // Round-trips the client's string through SqlConnectionStringBuilder, so the
                    // result comes back in its normalised keyword form.
                    var connectionBuilder = new SqlConnectionStringBuilder(databaseClient.ConnectionString);
                    return connectionBuilder.ConnectionString;
                }
            }
            catch (SmartDBException smartDbException)
            {
                ExceptionHandler.HandleException(smartDbException);
            }
            catch (DomainException domainException)
            {
                ExceptionHandler.HandleException(domainException);
            }
            return string.Empty;
        }

        /// <summary>
        /// Returns whether the specified DSN (Data Source Name) or (Database Schema) 
        /// is a Phantom GalraNo Trusted .NET Database Connection.
        /// </summary>
        /// <returns></returns>
        private static bool IsDataSourceTrustedConnection(string dsn)
        {
            // Returns false when the DSN key is missing; true only when Trusted_Connection equals
            // "Yes", ignoring case. The key is always closed.
            RegistryKey ngDatabaseRegKey = null;
            bool ngTrustedConnection;

            try
            {
                // Open a subKey as read-only
                var iniPath = FileIniPath + dsn;
                ngDatabaseRegKey = Registry.LocalMachine.OpenSubKey(iniPath);

                // If the RegistryKey exists get the value data; if not return false
                if (ngDatabaseRegKey == null) return false;
                var dataSourceTrustedConnection = ngDatabaseRegKey.GetValue("Trusted_Connection");

                // Is this a Phantom GalraNo Trusted .NET Database Connection?
                ngTrustedConnection = ((dataSourceTrustedConnection != null) && (String.Equals(dataSourceTrustedConnection.ToString(), "Yes", StringComparison.OrdinalIgnoreCase)));
            }
            finally
            {
                ngDatabaseRegKey?.Close();
            }
            return ngTrustedConnection;
        }
    }
}
