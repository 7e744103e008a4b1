/*
 * Declares conversions between server time, wall time and UTC for an ApiUser. Its members match
 * ITimeZoneProvider's by name. The four wall-time and reference-id members add the user and make
 * the zone arguments optional. GetDateString takes only a format, and the other members keep
 * ITimeZoneProvider's signatures.
 */
using System;
using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.Model.TimeZones
{
    public interface IDateTimeProvider
    {
        DateTime ServerNow { get; }

        /// <summary>
        /// When omitted, timeZone is null and isWindowsZone is false; implementers decide which
        /// zone null selects.
        /// </summary>
        DateTime GetWallTime(ApiUser loggedInUser, string timeZone = null, bool isWindowsZone = false);
        
        int GetReferenceId(ApiUser loggedInUser, string timeZone = null, bool isWindowsZone = false);
        
        DateTime GetServerTimeFromWallTime(ApiUser loggedInUser, DateTime timestamp, string timeZone = null, bool isWindowsZone = false);
        
        int GetReferenceIdFromWallTime(ApiUser loggedInUser, DateTime timestamp, string timeZone = null, bool isWindowsZone = false);

        string GetDateString(string format);

        /// <summary>
        /// This method returns two results through out parameters: the shifted timestamp and the
        /// zone abbreviation.
        /// </summary>
        void GetTimeZoneAdjustedDateTime(DateTime timestamp, int referenceId, out DateTime adjustedTimestamp, out string abbreviation);

        DateTime GetUtcTimeFromServerTimestamp(DateTime timestamp);

        DateTime GetServerTimeFromUtcTime(DateTime timestamp);

        int GetLocalUtcOffsetFromServerTimestamp(DateTime timestamp, int? referenceId);
    }
}
