using System;
using System.Reflection;
using System.Text;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Converters;
using GalraNo.AuditReportTool.Model.Extensions;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.TimeZones;
using GalraNo.Data;
using Xunit;

namespace GalraNo.AuditReportTool.Model.Tests
{
    public class HelperTests
    {
        [Theory]
        [InlineData("122024", "2024-12-01")]
        [InlineData("12/31/2024", "2024-12-31")]
        [InlineData("2024-12-31", "2024-12-31")]
        [InlineData("00010101", "0001-01-01")]
        [InlineData("00000000", null)]
        [InlineData(" ", null)]
        [InlineData("20241331", null)]
        public void StringToNullableDateTime_ReadsStoredDateForms(string source, string expected)
        {
            Assert.Equal(expected == null ? (DateTime?)null : DateTime.Parse(expected), DatabaseValueResolver.StringToNullableDateTime(source));
        }

        [Fact]
        public void Truncate_DropsPartsOfASecond()
        {
            var date = new DateTime(2024, 5, 6, 7, 8, 9, DateTimeKind.Utc).AddTicks(1234567);

            Assert.Equal(new DateTime(2024, 5, 6, 7, 8, 9, DateTimeKind.Utc), date.Truncate());
            Assert.Equal(DateTimeKind.Utc, date.Truncate().Kind);
        }

        private class ZoneProvider : ITimeZoneProvider
        {
            public string Zone;
            public DateTime ServerNow => DateTime.MinValue;
            public DateTime GetWallTime(string timeZone, bool isWindowsZone) { Zone = timeZone; return DateTime.MinValue; }
            public int GetReferenceId(string timeZone, bool isWindowsZone) { Zone = timeZone; return 0; }
            public DateTime GetServerTimeFromWallTime(DateTime timestamp, string timeZone, bool isWindowsZone) { Zone = timeZone; return timestamp; }
            public int GetReferenceIdFromWallTime(DateTime timestamp, string timeZone, bool isWindowsZone) { Zone = timeZone; return 0; }
            public string GetDateString(string timeZone, bool isWindowsZone, string format) { Zone = timeZone; return null; }
            public void GetTimeZoneAdjustedDateTime(DateTime timestamp, int referenceId, out DateTime adjustedTimestamp, out string abbreviation) { adjustedTimestamp = timestamp; abbreviation = null; }
            public DateTime GetUtcTimeFromServerTimestamp(DateTime serverTime) => serverTime;
            public int GetLocalUtcOffsetFromServerTimestamp(DateTime serverTime, int? referenceId) => 0;
            public DateTime GetServerTimeFromUtcTime(DateTime utcTime) => utcTime;
        }

        [Theory]
        [InlineData("America/Chicago", "America/Chicago")]
        [InlineData(null, "America/New_York")]
        public void DateTimeProvider_FallsBackToTheUsersZone(string zone, string expected)
        {
            var zones = new ZoneProvider();

            new DateTimeProvider(null, zones).GetWallTime(new ApiUser { TimeZone = "America/New_York" }, zone);

            Assert.Equal(expected, zones.Zone);
        }

        private static TimeZoneProvider ProviderWithServerOffset(int hours)
        {
            typeof(TimeZoneProvider).GetField("m_TimeZoneDbHelper", BindingFlags.NonPublic | BindingFlags.Static)
                .SetValue(null, Activator.CreateInstance(typeof(TimeZoneDbHelper.Instance), BindingFlags.NonPublic | BindingFlags.Instance, null, new object[] { TimeSpan.FromHours(hours), true }, null));
            return new TimeZoneProvider();
        }

        [Fact]
        public void TimeZoneProvider_ConvertsWithTheServerOffset()
        {
            var provider = ProviderWithServerOffset(-5);
            var serverTime = new DateTime(2024, 7, 1, 14, 0, 0);

            Assert.Equal(new DateTime(2024, 7, 1, 19, 0, 0), provider.GetUtcTimeFromServerTimestamp(serverTime));
            Assert.Equal(serverTime, provider.GetServerTimeFromUtcTime(new DateTime(2024, 7, 1, 19, 0, 0)));
        }

        [Theory]
        [InlineData(null)]
        [InlineData(0)]
        public void TimeZoneProvider_NoReferenceIdGivesTheServerOffset(int? referenceId)
        {
            Assert.Equal(-18000, ProviderWithServerOffset(-5).GetLocalUtcOffsetFromServerTimestamp(new DateTime(2024, 1, 1), referenceId));
        }

        private static object CallConverterHelper(string name, object value) =>
            typeof(OptionRowSqlReaderConverter).GetMethod(name, BindingFlags.NonPublic | BindingFlags.Static).Invoke(null, new[] { value });

        [Fact]
        public void OptionRowConverter_CleansOptionNames()
        {
            Assert.Equal("payrate_a_b", CallConverterHelper("CleanName", " Pay-Rate (A/B). "));
        }

        [Theory]
        [InlineData("abc", "<abc")]
        [InlineData("<abc", "<abc")]
        [InlineData("  ", "  ")]
        public void OptionRowConverter_ByteValuesBecomeMarkedText(string text, string expected)
        {
            Assert.Equal(expected, CallConverterHelper("GetByteValue", Encoding.ASCII.GetBytes(text)));
        }
    }
}
