// Maps an enterprise row through NPoco on an in-memory SQLite database and filters it with QueryHelper.
using System;
using System.Linq;
using GalraNo.DomainModel;
using Microsoft.Data.Sqlite;
using NPoco;

internal static class Example
{
    private static void Main()
    {
        using (var connection = new SqliteConnection("Data Source=:memory:"))
        {
            connection.Open();
            using (var db = new Database(connection, DatabaseType.SQLite))
            {
                db.Execute("CREATE TABLE enterprise (enterprise_id TEXT PRIMARY KEY, enterprise_name TEXT, note TEXT, delete_ind TEXT, " +
                    "create_timestamp TEXT, created_by INTEGER, modify_timestamp TEXT, modified_by INTEGER, row_timestamp BLOB)");
                // Enterprise's key is text: NPoco's Insert would treat it as an identity column, so rows go in by SQL.
                foreach (var row in new[] { new EnterpriseFactory().CreateEnterprise("E1", "North Clinic", "first"), new EnterpriseFactory().CreateEnterprise("E2", "South Clinic", "second") })
                {
                    db.Execute("INSERT INTO enterprise (enterprise_id, enterprise_name, note, create_timestamp, created_by) VALUES (@0, @1, @2, @3, @4)",
                        row.EnterpriseId, row.EnterpriseName, row.Note, row.CreateTimestamp, row.CreatedBy);
                }

                var filter = QueryHelper.SimpleComparison<Enterprise>("EnterpriseName", "South Clinic");
                foreach (var enterprise in db.Query<Enterprise>().Where(filter).ToList())
                {
                    Console.WriteLine("{0} {1} ({2}), created by {3}", enterprise.EnterpriseId, enterprise.EnterpriseName, enterprise.Note, enterprise.CreatedBy);
                }
            }
        }
    }
}
