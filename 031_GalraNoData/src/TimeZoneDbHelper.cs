using System;
using System.Collections.Generic;
using GalraNo.Core;
using TimeZoneConverter;

namespace GalraNo.Data
{
    /// <summary>
    /// Time zones of the database: the server's offset from UTC and whether the database holds time
    /// zones (rows in timezone_zones). The first instance created becomes the process default that
    /// the static members and ServerDateTime(DateTime) use. A zone is named by its Olson name and
    /// known in the process by a reference id; id 0 is the server's own zone. These ids are the
    /// process's own: the database's time-zone ids are not in the tree.
    /// </summary>
    public static class TimeZoneDbHelper
    {
        private static readonly List<string> s_Zones = new List<string>();
        private static Instance s_Default;

        public static Instance CreateInstance(InstanceMgr instance, DatabaseDriver driver, string connectionString)
        {
            return SetDefault(new Instance(() => new DatabaseClient(instance, driver, connectionString)));
        }

        public static Instance CreateInstance(InstanceMgr instance, string dsn, string uid, string pwd)
        {
            return CreateInstance(instance, DatabaseDriver.SqlServer, DatabaseClient.BuildConnectionString(dsn, uid, pwd));
        }

        /// <summary>Throws InvalidOperationException while no instance has been created.</summary>
        public static bool TimeZonesEnabled => Default.TimeZonesEnabled;

        internal static Instance Default => s_Default ?? throw new InvalidOperationException("No time zone helper has been created.");

        internal static Instance DefaultOrNull => s_Default;

        internal static Instance SetDefault(Instance instance)
        {
            if (s_Default == null) s_Default = instance;
            return instance;
        }

        internal static int ReferenceIdOf(string olsonZone)
        {
            lock (s_Zones)
            {
                int index = s_Zones.FindIndex(zone => string.Equals(zone, olsonZone.Trim(), StringComparison.OrdinalIgnoreCase));
                if (index < 0)
                {
                    s_Zones.Add(olsonZone.Trim());
                    index = s_Zones.Count - 1;
                }
                return index + 1;
            }
        }

        internal static string ZoneOf(int referenceId)
        {
            lock (s_Zones) return referenceId > 0 && referenceId <= s_Zones.Count ? s_Zones[referenceId - 1] : null;
        }

        public class Instance
        {
            private readonly Func<DatabaseClient> m_ClientFactory;
            private TimeSpan? m_ServerUtcOffset;
            private bool? m_Enabled;

            internal Instance(Func<DatabaseClient> clientFactory)
            {
                m_ClientFactory = clientFactory;
            }

            internal Instance(TimeSpan serverUtcOffset, bool enabled)
            {
                m_ServerUtcOffset = serverUtcOffset;
                m_Enabled = enabled;
            }

            public bool TimeZonesEnabled
            {
                get
                {
                    if (m_Enabled == null)
                        m_Enabled = Scalar("IF OBJECT_ID('timezone_zones') IS NULL SELECT 0 ELSE SELECT COUNT(*) FROM timezone_zones").GetInt32Safe() > 0;
                    return m_Enabled.Value;
                }
            }

            public TimeSpan ServerUtcOffset
            {
                get
                {
                    if (m_ServerUtcOffset == null)
                        m_ServerUtcOffset = TimeSpan.FromMinutes(Scalar("SELECT DATEDIFF(minute, GETUTCDATE(), GETDATE())").GetInt32Safe());
                    return m_ServerUtcOffset.Value;
                }
            }

            /// <summary>The server's clock.</summary>
            public DateTime ServerNow => m_ClientFactory == null
                ? DateTime.UtcNow + ServerUtcOffset
                : Convert.ToDateTime(Scalar("SELECT GETDATE()").Value);

            public string WindowsZoneToOlsonZone(string windowsZone)
            {
                return TZConvert.WindowsToIana(windowsZone);
            }

            /// <summary>The server time given as the wall time of the zone, with the zone's abbreviation.</summary>
            public void GetLocalizedInfo(DateTime serverTime, int referenceId, out DateTime localTime, out string abbreviation)
            {
                var local = new ServerDateTime(this, serverTime, referenceId);
                localTime = local.WallTime;
                abbreviation = local.Abbreviation;
            }

            internal TimeZoneInfo ZoneInfo(int referenceId)
            {
                string zone = ZoneOf(referenceId);
                return zone == null ? null : TZConvert.GetTimeZoneInfo(zone);
            }

            private SmartValue Scalar(string sql)
            {
                using (DatabaseClient client = m_ClientFactory()) return client.ExecuteSmartValue(sql);
            }
        }
    }
}
