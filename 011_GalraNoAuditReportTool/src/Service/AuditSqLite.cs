/*
 * Wraps a local SQLite database file behind a lazily created shared instance. Callers create the
 * file, replace a table, run statements and read query results. Each call opens and closes its own
 * connection, built from the file path, and no connection or command is kept between calls.
 * Because the class derives from ServiceBase, the first use of Instance must happen on a thread
 * that has a SynchronizationContext.
 */
using System;
using System.Data;
using System.Data.SQLite;
using System.IO;

namespace GalraNo.AuditReportTool.Service
{ 
    public class AuditSqLite : ServiceBase, IDisposable
    {
        private static AuditSqLite _currentInstance;
        public static AuditSqLite Instance
        {
            get
            {
                // If construction throws, the field stays null and the next access tries again.
                if (_currentInstance == null)
                {
                    _currentInstance = new AuditSqLite();
                }
                return _currentInstance;
            }
        }
        /// <summary>
        /// Dispose does nothing, so this mainly clears the shared field; the next Instance access
        /// builds a fresh object.
        /// </summary>
        public static void DisposeInstance()
        {
            if (_currentInstance != null)
            {
                _currentInstance.Dispose();
                _currentInstance = null;
            }

        }

        public void Dispose()
        { 
        }

        public void CreateDatabase(string dbName)
        {
            // An existing file is left untouched along with its data.
            if (!File.Exists(dbName))
            {
                SQLiteConnection.CreateFile(dbName);
            }
        }
        /// <summary>
        /// The table name and column text are placed into the SQL verbatim. The old table is
        /// dropped first, so rows in a same-named table are lost, and repeating the call leaves an
        /// empty table.
        /// </summary>
        public void CreateTable(string dbName, string tableName, string columns) //columns come in the format of aName Varchar(20)
        {
            string sqlQuery = string.Format("Create Table {0} ({1})", tableName, columns);
            string dropQuery = "Drop Table If Exists " + tableName;
            using (SQLiteConnection conn = new SQLiteConnection("DataSource=" + dbName + ";Version=3;"))
            {
                conn.Open();
                SQLiteCommand drop = new SQLiteCommand(dropQuery, conn);
                drop.ExecuteNonQuery();
                SQLiteCommand create = new SQLiteCommand(sqlQuery, conn);
                create.ExecuteNonQuery();

            }
        }
        /// <summary>
        /// Runs whatever statement text it is given and ignores the affected-row count.
        /// </summary>
        public void InsertQuery(string dbName, string insertQuery)
        {
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + dbName + ";Version=3;"))
            {
                conn.Open();
                SQLiteCommand insert = new SQLiteCommand(insertQuery, conn);
                insert.ExecuteNonQuery();
            }
        }
        /// <summary>
        /// Returns only the first table the script produces. A script that yields no result set
        /// makes Tables[0] throw.
        /// </summary>
        public DataTable LoadData(string dbName, string selectScript)
        {
            DataTable datatableResult = null;
            using (SQLiteConnection conn = new SQLiteConnection("Data Source=" + dbName + ";Version=3;New=False;Compress=True;"))
            {
                conn.Open();
                using (SQLiteDataAdapter da = new SQLiteDataAdapter(selectScript, conn))
                {
                    using (DataSet dset = new DataSet())
                    {
                        dset.Reset();
                        da.Fill(dset);
                        datatableResult = dset.Tables[0];
                    }
                }

            }
            return datatableResult;
        }
    }
}
