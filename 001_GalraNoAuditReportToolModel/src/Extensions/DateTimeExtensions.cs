/*
 * Truncate drops sub-second ticks and keeps Kind, so 10:15:30.750 becomes 10:15:30.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Extensions
{
    public static class DateTimeExtensions
    {
        public static DateTime Truncate(this DateTime date)
        {
            return new DateTime(date.Ticks - (date.Ticks % TimeSpan.TicksPerSecond), date.Kind);
        }
    }
}
