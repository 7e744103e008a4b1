using System;
using System.Data;
using System.Data.Common;

namespace GalraNo.Data
{
    /// <summary>Rows of a query read one at a time; columns by name as SmartValues.</summary>
    public class SmartDataReader : IDisposable
    {
        private readonly DbCommand m_Command;
        private readonly DbDataReader m_Reader;

        public SmartDataReader(string sql, DatabaseClient client, params SmartParam[] parameters)
        {
            try
            {
                m_Command = client.CreateCommand(sql, SmartDataTable.CommandTypeOf(sql), parameters);
                m_Command.Connection = client.DBConnection;
                m_Reader = m_Command.ExecuteReader();
            }
            catch (DbException ex)
            {
                throw new SmartDBException(ex.Message + " [" + sql + "]", ex);
            }
        }

        public SmartValue this[string column] => new SmartValue(m_Reader[column]);

        public bool Read()
        {
            return m_Reader.Read();
        }

        public void Close()
        {
            m_Reader.Close();
        }

        public void Dispose()
        {
            m_Reader.Dispose();
            m_Command.Dispose();
        }
    }
}
