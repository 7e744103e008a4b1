/*
 * Converts between server, wall and UTC times using a database time zone helper. When that helper
 * reports time zones disabled, it falls back to the database server's own Windows time zone. Every
 * public member first calls Initialize, which lazily creates the helper shared by all instances
 * and, in the disabled case, reads the server's zone and dynamic daylight setting over SQL.
 * Wall-time and reference-id calls build a ServerDateTime from an Olson zone, mapping a Windows
 * name first when asked. UTC conversions use the helper's server offset when zones are enabled, or
 * the server TimeZoneInfo otherwise.
 */
namespace GalraNo.AuditReportTool.Model.TimeZones
{
    using System;
    using System.Data.SqlClient;
    using System.Linq;

    using GalraNo.Core;
    using GalraNo.Data;

    public class TimeZoneProvider : ITimeZoneProvider
    {
        private bool m_IsInitialized;
        /// <summary>
        /// Static, so the first instance to initialize creates it and every later instance reuses
        /// it.
        /// </summary>
        private static TimeZoneDbHelper.Instance m_TimeZoneDbHelper;
        private TimeZoneInfo m_ServerTimeZoneInfo;
        private bool m_DatabaseServerAutoDaylightSavingsSetting;

        public TimeZoneProvider()
        {
            m_IsInitialized = false;
        }

        /// <summary>
        /// Initialize the time zone provider once in a lifetime.
        /// </summary>
        private void Initialize()
        {
            // If a SQL read below throws, m_IsInitialized stays false and the next call retries.
            // On retry the zone lookup is skipped once m_ServerTimeZoneInfo is set, but the
            // daylight setting is read again.
            if (m_IsInitialized) return;
            if(m_TimeZoneDbHelper == null) m_TimeZoneDbHelper = TimeZoneDbHelper.CreateInstance(InstanceMgr.ProcessInstance, DatabaseDriver.SqlServerDb, Model.Helpers.ConnectionHelper.CoreDBConnectionString);
            if (m_TimeZoneDbHelper != null && !m_TimeZoneDbHelper.TimeZonesEnabled)
            {
                if(m_ServerTimeZoneInfo == null) m_ServerTimeZoneInfo = GetDatabaseServerWindowsTimeZone(Model.Helpers.ConnectionHelper.CoreDBConnectionString);
                m_DatabaseServerAutoDaylightSavingsSetting = GetDatabaseServerDaylightSavingSetting(Model.Helpers.ConnectionHelper.CoreDBConnectionString);
            }
            m_IsInitialized = true;
        }

        public DateTime ServerNow
        {
            get
            {
                Initialize();
                return m_TimeZoneDbHelper.ServerNow;
            }
        }

        public DateTime GetWallTime(string timeZone, bool isWindowsZone)
        {
            var serverTime = GetServerDateTime(timeZone, isWindowsZone);
            return serverTime.WallTime;
        }

        public int GetReferenceId(string timeZone, bool isWindowsZone)
        {
            var serverTime = GetServerDateTime(timeZone, isWindowsZone);
            return serverTime.ReferenceId;
        }

        public DateTime GetServerTimeFromWallTime(DateTime timestamp, string timeZone, bool isWindowsZone)
        {
            var serverTime = GetServerDateTimeFromWallTime(timestamp, timeZone, isWindowsZone);
            return serverTime.ServerTime;
        }

        public int GetReferenceIdFromWallTime(DateTime timestamp, string timeZone, bool isWindowsZone)
        {
            var serverTime = GetServerDateTimeFromWallTime(timestamp, timeZone, isWindowsZone);
            return serverTime.ReferenceId;
        }

        public string GetDateString(string timeZone, bool isWindowsZone, string format)
        {
            var serverTime = GetServerDateTime(timeZone, isWindowsZone);
            return serverTime.ToString(format);
        }

        public void GetTimeZoneAdjustedDateTime(DateTime timestamp, int referenceId, out DateTime adjustedTimestamp, out string abbreviation)
        {
            Initialize();
            m_TimeZoneDbHelper.GetLocalizedInfo(timestamp, referenceId, out adjustedTimestamp, out abbreviation);
        }

        /// <summary>
        /// Get the server's current date time for the user's time zone, given as an Olson or Windows zone name.
        /// </summary>
        private ServerDateTime GetServerDateTime(string timeZone, bool isWindowsZone)
        {
            Initialize();
            string olsonZone = GetOlsonZone(timeZone, isWindowsZone);
            // A blank Olson zone, including one that the Windows mapping leaves blank, falls back
            // to reference id 0 with the current server time.
            return string.IsNullOrWhiteSpace(olsonZone)
                ? new ServerDateTime(m_TimeZoneDbHelper, ServerNow, 0)
                : new ServerDateTime(m_TimeZoneDbHelper, ServerNow, olsonZone);
        }

        /// <summary>
        /// Get the server date time from a wall time in the user's time zone, given as an Olson or Windows zone name.
        /// </summary>
        private ServerDateTime GetServerDateTimeFromWallTime(DateTime timestamp, string timeZone, bool isWindowsZone)
        {
            Initialize();
            var olsonZone = GetOlsonZone(timeZone, isWindowsZone);
            // Without a zone, the timestamp is wrapped as-is with reference id 0 instead of being
            // converted from wall time through FromWallTime.
            return string.IsNullOrWhiteSpace(olsonZone)
                ? new ServerDateTime(m_TimeZoneDbHelper, timestamp, 0)
                : ServerDateTime.FromWallTime(m_TimeZoneDbHelper, timestamp, olsonZone);
        }

        /// <summary>
        /// Get the correct Olson Zone.
        /// </summary>
        private string GetOlsonZone(string timeZone, bool isWindowsZone)
        {
            Initialize();
            // Only a non-null name flagged as Windows is mapped. Otherwise the name is returned
            // unchanged, so null or whitespace reaches callers that treat it as no zone.
            if (timeZone != null && isWindowsZone)
            {
                return m_TimeZoneDbHelper.WindowsZoneToOlsonZone(timeZone);
            }
            return timeZone;
        }

        public DateTime GetUtcTimeFromServerTimestamp(DateTime serverTime)
        {
            Initialize();
            DateTime utcTime;
            if (m_TimeZoneDbHelper.TimeZonesEnabled)
            {
                utcTime = serverTime - m_TimeZoneDbHelper.ServerUtcOffset;
            }
            else
            {
                // When the server zone observes daylight saving but automatic adjustment is off,
                // the fixed base offset is used; otherwise the offset for that moment is used. For
                // example, with a base offset of -05:00 and a summer offset of -04:00, a server
                // time of 12:00 gives 17:00 UTC in the first case and 16:00 UTC in the second.
                if (m_ServerTimeZoneInfo.SupportsDaylightSavingTime && !m_DatabaseServerAutoDaylightSavingsSetting)
                {
                    utcTime = serverTime - m_ServerTimeZoneInfo.BaseUtcOffset;
                }
                else
                {
                    utcTime = serverTime - m_ServerTimeZoneInfo.GetUtcOffset(serverTime);
                }
            }

            return utcTime;
        }

        public int GetLocalUtcOffsetFromServerTimestamp(DateTime serverTime, int? referenceId)
        {
            Initialize();
            // Returns whole seconds, so an offset of -05:00 yields -18000. When time zones are
            // disabled, the reference id is ignored and the server zone's offset is returned.
            int localOffsetSeconds;
            if (m_TimeZoneDbHelper.TimeZonesEnabled)
            {
                // No reference id, or 0, means the server's own offset. Any other id gives the
                // offset of the wall time for that reference.
                if (referenceId == null || referenceId == 0)
                {
                    localOffsetSeconds = (int)m_TimeZoneDbHelper.ServerUtcOffset.TotalSeconds;
                }
                else
                {
                    ServerDateTime localDate = new ServerDateTime(m_TimeZoneDbHelper, serverTime, (int)referenceId);
                    localOffsetSeconds = (int)localDate.WallUtcOffset.TotalSeconds;
                }
            }
            else
            {
                if (m_ServerTimeZoneInfo.SupportsDaylightSavingTime && !m_DatabaseServerAutoDaylightSavingsSetting)
                {
                    localOffsetSeconds = (int)m_ServerTimeZoneInfo.BaseUtcOffset.TotalSeconds;
                }
                else
                {
                    localOffsetSeconds = (int)m_ServerTimeZoneInfo.GetUtcOffset(serverTime).TotalSeconds;
                }
            }

            return localOffsetSeconds;
        }

        public DateTime GetServerTimeFromUtcTime(DateTime utcTime)
        {
            Initialize();
            DateTime serverTime;
            if (m_TimeZoneDbHelper.TimeZonesEnabled)
            {
                serverTime = utcTime + m_TimeZoneDbHelper.ServerUtcOffset;
            }
            else
            {
                // Mirrors GetUtcTimeFromServerTimestamp with the offset added, except that the
                // daylight-aware offset is looked up at the UTC value rather than at a server
                // time.
                if (m_ServerTimeZoneInfo.SupportsDaylightSavingTime && !m_DatabaseServerAutoDaylightSavingsSetting)
                {
                    serverTime = utcTime + m_ServerTimeZoneInfo.BaseUtcOffset;
                }
                else
                {
                    serverTime = utcTime + m_ServerTimeZoneInfo.GetUtcOffset(utcTime);
                }
            }

            return serverTime;
        }

        private TimeZoneInfo GetDatabaseServerWindowsTimeZone(string connectionString)
        {

            // xp_regread on the database server reads TimeZoneKeyName from that machine's registry
            // into a 50-character output parameter, so the zone found is the database host's, not
            // this process's.
            var sql = "EXEC MASTER.dbo.xp_regread 'HKEY_LOCAL_MACHINE', " +
                           "'SYSTEM\\CurrentControlSet\\Control\\TimeZoneInformation', " +
                           "'TimeZoneKeyName', @timezone OUT";

            object result;
            using (var connection = new SqlConnection(connectionString))
            {
                connection.Open();
                using (var command = new SqlCommand(sql, connection) { CommandType = System.Data.CommandType.Text })
                {
                    var prmreg = command.Parameters.Add("@timezone", System.Data.SqlDbType.VarChar, 50);
                    prmreg.Direction = System.Data.ParameterDirection.Output;
                    command.ExecuteNonQuery();
                    result = prmreg.Value;
                }

                connection.Close();
            }


            // Only the lookup is guarded: connection or SQL errors propagate. An empty or unknown
            // key name falls back to TimeZoneInfo.Local, the zone of the machine running this
            // code.
            try
            {
                return TimeZoneInfo.FindSystemTimeZoneById(Convert.ToString(result));
            }
            catch
            {
                return TimeZoneInfo.Local;
            }
        }

        private bool GetDatabaseServerDaylightSavingSetting(string connectionString)
        {
            var sql = "EXEC MASTER.dbo.xp_regread 'HKEY_LOCAL_MACHINE', " +
                           "'SYSTEM\\CurrentControlSet\\Control\\TimeZoneInformation', " +
                           "'DynamicDaylightTimeDisabled', @dstDisabled OUT";

            object result;
            using (var connection = new SqlConnection(connectionString))
            {
                connection.Open();
                using (var command = new SqlCommand(sql, connection) { CommandType = System.Data.CommandType.Text })
                {
                    var prmreg = command.Parameters.Add("@dstDisabled", System.Data.SqlDbType.Int);
                    prmreg.Direction = System.Data.ParameterDirection.Output;
                    command.ExecuteNonQuery();
                    result = prmreg.Value;
                }

                connection.Close();
            }

            // The value read is DynamicDaylightTimeDisabled, so the result is inverted: 0 or a
            // missing value means automatic daylight adjustment is on and returns true, and any
            // other number returns false. A value that fails to convert falls back to whether the
            // local zone supports daylight saving.
            try
            {

                return Convert.ToInt16(result == DBNull.Value ? 0 : result) == 0;
            }
            catch
            {
                return TimeZoneInfo.Local.SupportsDaylightSavingTime;
            }
        }
    }
}
