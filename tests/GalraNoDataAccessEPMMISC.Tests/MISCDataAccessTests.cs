using System;
using System.Globalization;
using GalraNo.Data;
using Microsoft.Data.Sqlite;
using Xunit;

namespace GalraNo.DataAccess.EPM.MISC.Tests
{
    public class MISCDataAccessTests
    {
        [Fact]
        public void EnrollmentStatusIsReadOnlyWhereThePortalIsConfigured()
        {
            using (var client = new DatabaseClient(new SqliteConnection("Data Source=:memory:")))
            {
                client.ExecuteNonQuery("CREATE TABLE nextmd_practice (practice_id TEXT)");
                client.ExecuteNonQuery("CREATE TABLE pxp_enrollments (practice_id TEXT, person_id TEXT, enrollment_status TEXT, delete_ind INTEGER)");
                client.ExecuteNonQuery("INSERT INTO nextmd_practice VALUES ('P1')");
                client.ExecuteNonQuery("INSERT INTO pxp_enrollments VALUES ('P1', 'A', '1', 1), ('P1', 'A', '2', 0), ('P2', 'A', '3', 0)");

                Assert.Equal(2, new MISCDataAccess("E1", "P1", "5", client).GetPPEnrollmentStatus("A"));
                Assert.Equal(-1, new MISCDataAccess("E1", "P2", "5", client).GetPPEnrollmentStatus("A"));
            }
        }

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
