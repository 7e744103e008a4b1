using System;
using System.Globalization;
using Xunit;

namespace GalraNo.DataAccess.EPM.MISC.Tests
{
    public class MISCDataAccessTests
    {
        [Fact]
        public void UtcLoginTimeIsShownAsLocalTime()
        {
            var utc = new DateTime(2024, 7, 1, 18, 30, 0, DateTimeKind.Utc);
            string local = new MISCDataAccess().ConvertUTCDateToLocalDate(utc.ToString(CultureInfo.CurrentCulture));
            Assert.Equal(TimeZoneInfo.ConvertTimeFromUtc(utc, TimeZoneInfo.Local).ToString(), local);
        }

        [Fact]
        public void UnreadableDateGivesEmptyText()
        {
            Assert.Equal(string.Empty, new MISCDataAccess().ConvertUTCDateToLocalDate("not a date"));
        }
    }
}
