/*
 * Declares time zone conversions in which each call names the zone as a string plus a flag saying
 * whether it is a Windows zone ID. It converts between server, wall and UTC time, produces integer
 * reference IDs, and formats dates.
 */
using System;

namespace GalraNo.AuditReportTool.Model.TimeZones
{
    public interface ITimeZoneProvider
    {
        DateTime ServerNow { get; }

        DateTime GetWallTime(string timeZone, bool isWindowsZone);

        int GetReferenceId(string timeZone, bool isWindowsZone);

        DateTime GetServerTimeFromWallTime(DateTime timestamp, string timeZone, bool isWindowsZone);

        int GetReferenceIdFromWallTime(DateTime timestamp, string timeZone, bool isWindowsZone);

        string GetDateString(string timeZone, bool isWindowsZone, string format);

        /// <summary>
        /// The adjusted timestamp and the abbreviation both come back through out parameters.
        /// </summary>
        void GetTimeZoneAdjustedDateTime(DateTime timestamp, int referenceId, out DateTime adjustedTimestamp, out string abbreviation);

        DateTime GetUtcTimeFromServerTimestamp(DateTime serverTime);

        /// <summary>
        /// Here referenceId is nullable, unlike in GetTimeZoneAdjustedDateTime.
        /// </summary>
        int GetLocalUtcOffsetFromServerTimestamp(DateTime serverTime, int? referenceId);

        DateTime GetServerTimeFromUtcTime(DateTime utcTime);
    }
}
