using System;

namespace GalraNo.NextMD
{
    public static class UtilityFunctions
    {
        /// <summary>The UTC time as this machine's local time, in the current culture's format.</summary>
        public static string GetLocalDateTimeFromUTCDateTime(DateTime utcDateTime)
        {
            return TimeZoneInfo.ConvertTimeFromUtc(DateTime.SpecifyKind(utcDateTime, DateTimeKind.Utc), TimeZoneInfo.Local).ToString();
        }
    }
}
