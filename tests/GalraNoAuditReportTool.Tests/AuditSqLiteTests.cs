using System;
using System.IO;
using System.Threading;
using System.Windows.Forms;
using GalraNo.AuditReportTool.Service;
using Xunit;

namespace GalraNoAuditReportTool.Tests
{
    public class AuditSqLiteTests
    {
        [Fact]
        public void AuditSqLite_CreatesATable_InsertsAndLoadsRows()
        {
            SynchronizationContext.SetSynchronizationContext(new WindowsFormsSynchronizationContext());
            string db = Path.Combine(Path.GetTempPath(), "art-" + Guid.NewGuid().ToString("N") + ".db");
            try
            {
                var store = AuditSqLite.Instance;
                store.CreateDatabase(db);
                store.CreateTable(db, "events", "id INTEGER, message VARCHAR(50)");
                store.InsertQuery(db, "INSERT INTO events VALUES (1, 'first'), (2, 'second')");

                var table = store.LoadData(db, "SELECT message FROM events ORDER BY id");

                Assert.Equal(new object[] { "first", "second" }, new[] { table.Rows[0][0], table.Rows[1][0] });
            }
            finally
            {
                AuditSqLite.DisposeInstance();
                File.Delete(db);
            }
        }
    }
}
