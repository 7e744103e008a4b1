/*
 * Supplies request-level date and time helpers by forwarding to an ITimeZoneProvider after
 * choosing which zone to use. Most methods take an explicit zone name and fall back to the
 * logged-in user's zone when it is blank. GetDateString always uses the request context's zone as
 * a non-Windows name, and the UTC and offset conversions pass straight through with no zone choice
 * at all.
 */
namespace GalraNo.AuditReportTool.Model.TimeZones
{   
    using System;

    public class DateTimeProvider : IDateTimeProvider
    {
        private readonly Context.IRequestContext m_RequestContext;
        private readonly ITimeZoneProvider m_TimeZoneProvider;

        public DateTimeProvider(Context.IRequestContext requestContext, ITimeZoneProvider timeZoneProvider)
        {
            m_RequestContext = requestContext;
            m_TimeZoneProvider = timeZoneProvider;
        }

        public DateTime ServerNow => m_TimeZoneProvider.ServerNow;

        public DateTime GetWallTime(Login.ApiUser loggedInUser, string timeZone = null, bool isWindowsZone = false)
        {
            return m_TimeZoneProvider.GetWallTime(TimeZoneNameOrDefault(timeZone, loggedInUser), isWindowsZone);
        }

        public int GetReferenceId(Login.ApiUser loggedInUser, string timeZone = null, bool isWindowsZone = false)
        {
            return m_TimeZoneProvider.GetReferenceId(TimeZoneNameOrDefault(timeZone, loggedInUser), isWindowsZone);
        }

        public DateTime GetServerTimeFromWallTime(Login.ApiUser loggedInUser, DateTime timestamp, string timeZone = null, bool isWindowsZone = false)
        {
            return m_TimeZoneProvider.GetServerTimeFromWallTime(timestamp, TimeZoneNameOrDefault(timeZone, loggedInUser), isWindowsZone);
        }

        public int GetReferenceIdFromWallTime(Login.ApiUser loggedInUser, DateTime timestamp, string timeZone = null, bool isWindowsZone = false)
        {
            return m_TimeZoneProvider.GetReferenceIdFromWallTime(timestamp, TimeZoneNameOrDefault(timeZone, loggedInUser), isWindowsZone);
        }

        /// <summary>
        /// The zone comes from the authenticated request rather than an ApiUser, and isWindowsZone
        /// is fixed to false, so a Windows zone name here is passed on as if it were an Olson name.
        /// </summary>
        public string GetDateString(string format)
        {
            return m_TimeZoneProvider.GetDateString(m_RequestContext.AuthContext.TimeZone, false, format);
        }

        public void GetTimeZoneAdjustedDateTime(DateTime timestamp, int referenceId, out DateTime adjustedTimestamp, out string abbreviation)
        {
            m_TimeZoneProvider.GetTimeZoneAdjustedDateTime(timestamp, referenceId, out adjustedTimestamp, out abbreviation);
        }
        
        /// <summary>
        /// A null, empty or whitespace zone falls back to loggedInUser.TimeZone, so a non-null user
        /// is needed in that case. The isWindowsZone flag still applies to the fallback, so passing
        /// true with no zone treats the user's zone as a Windows name.
        /// </summary>
        private static string TimeZoneNameOrDefault(string timeZone, Login.ApiUser loggedInUser)
        {
            if (!string.IsNullOrWhiteSpace(timeZone))
            {
                return timeZone;
            }

            return loggedInUser.TimeZone;
        }

        public DateTime GetUtcTimeFromServerTimestamp(DateTime timestamp)
        {
            return m_TimeZoneProvider.GetUtcTimeFromServerTimestamp(timestamp);
        }

        public DateTime GetServerTimeFromUtcTime(DateTime timestamp)
        {
            return m_TimeZoneProvider.GetServerTimeFromUtcTime(timestamp);
        }

        public int GetLocalUtcOffsetFromServerTimestamp(DateTime timestamp, int? referenceId)
        {
            return m_TimeZoneProvider.GetLocalUtcOffsetFromServerTimestamp(timestamp, referenceId);
        }
    }
}
