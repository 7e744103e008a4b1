/*
 * Supplies the core database connection string and the SQL command timeout. The connection string
 * is built once from the DSN and credentials read through AppConfig and cached in a static field;
 * the timeout is read from app settings on every access.
 */
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Data;
using System;
using System.Configuration;
using System.IO;

namespace GalraNo.AuditReportTool.Model.Helpers
{
    public static class ConnectionHelper
    {
        private static string _coreDBConnectionString;

        public static string CoreDBConnectionString
        {
            get
            {
                if (string.IsNullOrWhiteSpace(_coreDBConnectionString))
                {
                    _coreDBConnectionString = GetCoreDBConnectionString();
                }

                return _coreDBConnectionString;
            }
        }
        public static int SqlCommandTimeout
        {
            get
            {
                if (!string.IsNullOrWhiteSpace(ConfigurationManager.AppSettings["SqlCommandTimeout"]))
                {
                    // A non-numeric setting makes Convert.ToInt32 throw FormatException; an absent
                    // or blank setting gives 60.
                    return Convert.ToInt32(ConfigurationManager.AppSettings["SqlCommandTimeout"]);
                }

                return 60;
            }
        }

        private static string GetCoreDBConnectionString()
        {
            AppConfig appConfig = AppConfig.Instance;

            string ngConfigFilePath = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Windows), "NGConfig.ini");

            string connStr = default;

            try
            {
                // Only when the INI file exists in the Windows folder is AppConfig pointed at it;
                // otherwise AppConfig keeps its own default source.
                if (File.Exists(ngConfigFilePath))
                {
                    appConfig.INI_FileName = "NGConfig.ini";
                }

                string uid = appConfig.GetUID();
                string pwd = appConfig.GetPWD();
                string dsn = appConfig.GetDSN();
                using (DatabaseClient DBw = new DatabaseClient(InstanceMgr.ProcessInstance, dsn, uid, pwd))
                {
                    connStr = DBw.ConnectionString;
                }
            }
            catch (Exception ex)
            {
                // Any failure in these steps, not only a missing file, lands here, and the
                // original exception survives only as text in the message.
                throw new Exception($"Unable to locate the NgConfig.ini at: {ngConfigFilePath} failed with error: {ex}");
            }

            return connStr;
        }
    }
}
