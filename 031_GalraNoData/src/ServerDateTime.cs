using System;
using System.Globalization;

namespace GalraNo.Data
{
    /// <summary>
    /// A time on the database server's clock together with the zone it is shown in (reference id
    /// 0: the server's zone). WallTime is the time in that zone. In ToString formats "Z" stands for
    /// the zone's abbreviation.
    /// </summary>
    public class ServerDateTime
    {
        private readonly TimeZoneDbHelper.Instance m_Helper;

        public ServerDateTime(DateTime serverTime) : this(TimeZoneDbHelper.DefaultOrNull, serverTime)
        {
        }

        public ServerDateTime(TimeZoneDbHelper.Instance helper, DateTime serverTime) : this(helper, serverTime, 0)
        {
        }

        public ServerDateTime(TimeZoneDbHelper.Instance helper, DateTime serverTime, string olsonZone)
            : this(helper, serverTime, TimeZoneDbHelper.ReferenceIdOf(olsonZone))
        {
        }

        public ServerDateTime(TimeZoneDbHelper.Instance helper, DateTime serverTime, int referenceId)
        {
            m_Helper = helper;
            ServerTime = serverTime;
            ReferenceId = referenceId;
            DateTime utc = DateTime.SpecifyKind(serverTime - ServerOffset(serverTime), DateTimeKind.Utc);
            TimeZoneInfo zone = helper?.ZoneInfo(referenceId);
            if (zone == null)
            {
                WallTime = serverTime;
                WallUtcOffset = ServerOffset(serverTime);
                Abbreviation = helper == null ? Abbreviate(TimeZoneInfo.Local, serverTime) : OffsetName(WallUtcOffset);
            }
            else
            {
                WallTime = DateTime.SpecifyKind(TimeZoneInfo.ConvertTimeFromUtc(utc, zone), DateTimeKind.Unspecified);
                WallUtcOffset = zone.GetUtcOffset(utc);
                Abbreviation = Abbreviate(zone, WallTime);
            }
        }

        /// <summary>The server time of a wall time in the given zone.</summary>
        public static ServerDateTime FromWallTime(TimeZoneDbHelper.Instance helper, DateTime wallTime, string olsonZone)
        {
            int referenceId = TimeZoneDbHelper.ReferenceIdOf(olsonZone);
            TimeZoneInfo zone = helper.ZoneInfo(referenceId);
            DateTime utc = wallTime - zone.GetUtcOffset(DateTime.SpecifyKind(wallTime, DateTimeKind.Unspecified));
            return new ServerDateTime(helper, utc + helper.ServerUtcOffset, referenceId);
        }

        public DateTime ServerTime { get; }

        public int ReferenceId { get; }

        public DateTime WallTime { get; }

        public TimeSpan WallUtcOffset { get; }

        public string Abbreviation { get; }

        public string ToString(string format)
        {
            return WallTime.ToString(format.Replace("Z", "'" + Abbreviation + "'"), CultureInfo.CurrentCulture);
        }

        public override string ToString()
        {
            return ToString("G");
        }

        private TimeSpan ServerOffset(DateTime serverTime)
        {
            return m_Helper?.ServerUtcOffset ?? TimeZoneInfo.Local.GetUtcOffset(serverTime);
        }

        private static string Abbreviate(TimeZoneInfo zone, DateTime wallTime)
        {
            string name = zone.IsDaylightSavingTime(wallTime) ? zone.DaylightName : zone.StandardName;
            return name.Length <= 5 && !name.Contains(" ") ? name : OffsetName(zone.GetUtcOffset(wallTime));
        }

        private static string OffsetName(TimeSpan offset)
        {
            return "UTC" + (offset < TimeSpan.Zero ? "-" : "+") + offset.ToString(@"hh\:mm");
        }
    }
}
