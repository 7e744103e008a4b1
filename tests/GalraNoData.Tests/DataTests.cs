using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using Microsoft.Data.Sqlite;
using Xunit;

namespace GalraNo.Data.Tests
{
    public class DataTests
    {
        [Fact]
        public void ClientSendsEveryValueAsAParameterAndReadsRowsBack()
        {
            using (var client = new DatabaseClient(new SqliteConnection("Data Source=:memory:")))
            {
                client.ExecuteNonQuery("CREATE TABLE preference_list (preference_id INTEGER, preference_value TEXT)");
                client.ExecuteNonQuery("INSERT INTO preference_list VALUES (@id, @value)", new SmartParam("@id", 1505), new SmartParam("@value", "O'Brien"));
                client.ExecuteNonQuery("INSERT INTO preference_list VALUES (@id, @value)", new SmartParam("@id", 7), new SmartParam("@value", null, ParameterDirection.Input));

                var byId = new SmartParam("@preference_id", 1505);
                Assert.Equal("O'Brien", client.ExecuteSmartValue("SELECT preference_value FROM preference_list WHERE preference_id = @preference_id", byId).GetString());
                using (var table = new SmartDataTable("SELECT preference_id, preference_value FROM preference_list ORDER BY preference_id", false, client))
                {
                    Assert.Equal(2, table.Count);
                    Assert.True(table[0][1].IsDBNull);
                    Assert.Equal(1505, table[1][0].GetInt32Safe());
                }
                using (var reader = new SmartDataReader("SELECT preference_value FROM preference_list WHERE preference_id = @id", client, new SmartParam("@id", 1505)))
                {
                    Assert.True(reader.Read());
                    Assert.Equal("O'Brien", reader["preference_value"].GetString());
                    Assert.False(reader.Read());
                }

            }
        }

        [Fact]
        public void StoredProcedureCommandCarriesTypedOutputParameters()
        {
            using (var client = new DatabaseClient(new SqlConnection("Data Source=unused")))
            using (DbCommand command = client.CreateCommand("ng_get_system_counter_nbr", CommandType.StoredProcedure, new[]
            {
                new SmartParam("pi_counter_type", "TRAN_ID"),
                new SmartParam("po_result_code", DBCommand.DbDataTypes.dbTypeInt32, ParameterDirection.Output)
            }))
            {
                Assert.Equal(CommandType.StoredProcedure, command.CommandType);
                Assert.Equal("TRAN_ID", command.Parameters[0].Value);
                Assert.Equal(ParameterDirection.Output, command.Parameters[1].Direction);
                Assert.Equal(DbType.Int32, command.Parameters[1].DbType);
            }
        }

        [Fact]
        public void FailedStatementRaisesSmartDBExceptionNamingIt()
        {
            using (var client = new DatabaseClient(new SqliteConnection("Data Source=:memory:")))
            {
                var error = Assert.Throws<SmartDBException>(() => client.ExecuteNonQuery("DELETE FROM missing_table"));
                Assert.Contains("DELETE FROM missing_table", error.Message);
            }
        }

        [Theory]
        [InlineData("SELECT 1", CommandType.Text)]
        [InlineData("ng_get_users_perm_in_practice", CommandType.StoredProcedure)]
        public void TextWithoutBlanksRunsAsStoredProcedure(string sql, CommandType expected)
        {
            Assert.Equal(expected, SmartDataTable.CommandTypeOf(sql));
        }

        [Fact]
        public void ServerTimeIsShownInTheZoneAndWallTimeGoesBackToServerTime()
        {
            var helper = new TimeZoneDbHelper.Instance(TimeSpan.FromHours(-5), true);
            var winter = new ServerDateTime(helper, new DateTime(2024, 1, 15, 14, 0, 0), "Europe/Berlin");
            Assert.Equal(new DateTime(2024, 1, 15, 20, 0, 0), winter.WallTime);
            Assert.Equal(TimeSpan.FromHours(1), winter.WallUtcOffset);
            Assert.StartsWith("20:00 ", winter.ToString("HH:mm Z"));

            var summer = ServerDateTime.FromWallTime(helper, new DateTime(2024, 7, 1, 20, 0, 0), "Europe/Berlin");
            Assert.Equal(new DateTime(2024, 7, 1, 13, 0, 0), summer.ServerTime);
            Assert.Equal(winter.ReferenceId, summer.ReferenceId);

            var server = new ServerDateTime(helper, new DateTime(2024, 1, 15, 14, 0, 0), 0);
            Assert.Equal(server.ServerTime, server.WallTime);
            Assert.Equal("UTC-05:00", server.Abbreviation);
            Assert.Equal("Europe/Berlin", helper.WindowsZoneToOlsonZone("W. Europe Standard Time"));
        }
    }
}
