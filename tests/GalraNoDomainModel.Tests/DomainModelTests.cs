using System;
using System.Linq;
using Microsoft.Data.Sqlite;
using NPoco;
using Xunit;

namespace GalraNo.DomainModel.Tests
{
    public class DomainModelTests
    {
        [Fact]
        public void EnterpriseRowIsMappedThroughNPocoAndFilteredWithQueryHelper()
        {
            using (var connection = new SqliteConnection("Data Source=:memory:"))
            {
                connection.Open();
                using (var cmd = connection.CreateCommand())
                {
                    cmd.CommandText = "CREATE TABLE enterprise (enterprise_id TEXT PRIMARY KEY, enterprise_name TEXT, note TEXT, delete_ind TEXT, " +
                        "create_timestamp TEXT, created_by INTEGER, modify_timestamp TEXT, modified_by INTEGER, row_timestamp BLOB);" +
                        "INSERT INTO enterprise VALUES ('E1', 'North', 'n', 'N', '2024-01-02 03:04:05', 7, '2024-01-02 03:04:05', 8, x'0102');" +
                        "INSERT INTO enterprise VALUES ('E2', 'South', 's', 'Y', '2024-01-02 03:04:05', 7, '2024-01-02 03:04:05', 8, NULL);";
                    cmd.ExecuteNonQuery();
                }

                using (var db = new Database(connection, DatabaseType.SQLite))
                {
                    var found = db.Query<Enterprise>().Where(QueryHelper.SimpleComparison<Enterprise>("EnterpriseId", "E1")).ToList();

                    var enterprise = Assert.Single(found);
                    Assert.Equal("North", enterprise.EnterpriseName);
                    Assert.Equal("N", enterprise.DeleteIndicator);
                    Assert.Equal(7, enterprise.CreatedBy);
                    Assert.Equal(new DateTime(2024, 1, 2, 3, 4, 5), enterprise.CreateTimestamp);
                    Assert.Equal(new byte[] { 1, 2 }, enterprise.RowTimestamp);
                }
            }
        }

        [Fact]
        public void PayerTypesAndProvidersAreReadFromTheirMasterTables()
        {
            using (var connection = new SqliteConnection("Data Source=:memory:"))
            {
                connection.Open();
                using (var db = new Database(connection, DatabaseType.SQLite))
                {
                    db.Execute("CREATE TABLE payer_mstr (payer_id TEXT, payer_name TEXT, delete_ind TEXT, city TEXT)");
                    db.Execute("INSERT INTO payer_mstr VALUES ('3f2504e0-4f89-11d3-9a0c-0305e82c3301', 'Medicare', 'N', 'Austin')");

                    db.Execute("CREATE TABLE provider_mstr (provider_id TEXT, first_name TEXT, last_name TEXT, middle_name TEXT, delete_ind TEXT, national_provider_id TEXT, " +
                        "create_timestamp TEXT, created_by INTEGER, modify_timestamp TEXT, modified_by INTEGER, row_timestamp BLOB)");
                    db.Execute("INSERT INTO provider_mstr VALUES ('3f2504e0-4f89-11d3-9a0c-0305e82c3302', 'Ann', 'Lee', NULL, 'N', '1234567893', '2024-01-02 03:04:05', 1, '2024-01-02 03:04:05', 1, NULL)");

                    Assert.Equal("Medicare", Assert.Single(db.Fetch<PayerTypeMaster>()).PayerType);
                    Assert.Equal("Lee", Assert.Single(db.Fetch<ProviderMaster>()).LastName);
                }
            }
        }

        [Theory]
        [InlineData("=", 5, true)]
        [InlineData("<", 6, true)]
        [InlineData(">", 5, false)]
        [InlineData("<=", 5, true)]
        [InlineData(">=", 6, false)]
        [InlineData("!=", 5, false)]
        [InlineData("like", 5, true)]
        public void SimpleComparisonAppliesOperation(string operation, int value, bool matches)
        {
            var predicate = QueryHelper.SimpleComparison<Enterprise>("CreatedBy", value, operation).Compile();

            Assert.Equal(matches, predicate(new Enterprise { CreatedBy = 5 }));
        }

        [Fact]
        public void SimpleComparisonRejectsValueOfOtherType()
        {
            Assert.Throws<InvalidOperationException>(() => QueryHelper.SimpleComparison<Enterprise>("CreatedBy", 5L));
        }
    }
}
