using System;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace GalraNo.Data
{
    /// <summary>
    /// All rows of a query, as a DataTable and as SmartValues by row and column index. Text without
    /// a blank is run as a stored procedure unless the caller says which it is.
    /// </summary>
    public class SmartDataTable : IDisposable
    {
        public SmartDataTable(string sql, DatabaseClient client, params SmartParam[] parameters)
            : this(sql, CommandTypeOf(sql) == CommandType.StoredProcedure, client, parameters)
        {
        }

        public SmartDataTable(string sql, bool storedProcedure, DatabaseClient client, params SmartParam[] parameters)
        {
            DataTable = new DataTable();
            client.Run(sql, storedProcedure ? CommandType.StoredProcedure : CommandType.Text, parameters, command =>
            {
                using (DbDataReader reader = command.ExecuteReader()) DataTable.Load(reader);
                return 0;
            });
        }

        public DataTable DataTable { get; }

        public int Count => DataTable.Rows.Count;

        public SmartValue[] this[int row] => DataTable.Rows[row].ItemArray.Select(value => new SmartValue(value)).ToArray();

        internal static CommandType CommandTypeOf(string sql)
        {
            return sql.Trim().Any(char.IsWhiteSpace) ? CommandType.Text : CommandType.StoredProcedure;
        }

        public void Dispose()
        {
            DataTable.Dispose();
        }
    }
}
