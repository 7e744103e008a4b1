using System;
using System.Data;
using System.Data.Common;
using System.Data.SqlClient;
using System.Transactions;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using Microsoft.Win32;

namespace GalraNo.Data
{
    /// <summary>
    /// One SQL Server connection, opened on first use and closed on Dispose (or, when it joined a
    /// transaction that has not ended by then, when that transaction ends). Without a connection
    /// string the data source comes from the configuration file (DSN, UID, PWD); the DSN's server and
    /// database are read from its INI section (ADODBServer, ADODBName) or else from its ODBC entry.
    /// Every value goes to the server as a parameter.
    /// </summary>
    public class DatabaseClient : IDisposable
    {
        private const string OdbcKey = @"Software\ODBC\ODBC.INI\";
        private DbConnection m_Connection;
        private Transaction m_Transaction;

        public DatabaseClient(InstanceMgr instance)
            : this(instance, AppConfig.Instance.GetDSN())
        {
        }

        public DatabaseClient(InstanceMgr instance, string dsn)
            : this(instance, dsn, AppConfig.Instance.GetUID(dsn), AppConfig.Instance.GetPWD(dsn))
        {
        }

        public DatabaseClient(InstanceMgr instance, string dsn, string uid, string pwd)
            : this(instance, DatabaseDriver.SqlServer, BuildConnectionString(dsn, uid, pwd))
        {
        }

        public DatabaseClient(InstanceMgr instance, DatabaseDriver driver, string connectionString)
        {
            ConnectionString = connectionString;
        }

        internal DatabaseClient(DbConnection connection)
        {
            m_Connection = connection;
            ConnectionString = connection.ConnectionString;
        }

        public string ConnectionString { get; }

        /// <summary>The database the connection string names.</summary>
        public string NGDatabase => new SqlConnectionStringBuilder(ConnectionString).InitialCatalog;

        /// <summary>The open connection.</summary>
        public DbConnection DBConnection
        {
            get
            {
                if (Connection.State == ConnectionState.Closed)
                {
                    DbConnection connection = m_Connection;
                    connection.Open();
                    // The connection joined the ambient transaction, if any. A Dispose that comes
                    // before that transaction ends leaves the connection to be closed when it ends.
                    m_Transaction = Transaction.Current;
                    if (m_Transaction != null) m_Transaction.TransactionCompleted += (sender, e) => { m_Transaction = null; if (m_Connection != connection) connection.Dispose(); };
                }
                return m_Connection;
            }
        }

        private DbConnection Connection => m_Connection ?? (m_Connection = new SqlConnection(ConnectionString));

        public int ExecuteNonQuery(string sql, params SmartParam[] parameters)
        {
            return Run(sql, CommandType.Text, parameters, command => command.ExecuteNonQuery());
        }

        public int ExecuteStoredProcedure(string procedure, params SmartParam[] parameters)
        {
            return Run(procedure, CommandType.StoredProcedure, parameters, command => command.ExecuteNonQuery());
        }

        public SmartValue ExecuteSmartValue(string sql, params SmartParam[] parameters)
        {
            return new SmartValue(Run(sql, CommandType.Text, parameters, command => command.ExecuteScalar()));
        }

        internal T Run<T>(string sql, CommandType type, SmartParam[] parameters, Func<DbCommand, T> execute)
        {
            Logger.SQL(sql);
            try
            {
                using (DbCommand command = CreateCommand(sql, type, parameters))
                {
                    command.Connection = DBConnection;
                    T result = execute(command);
                    ReadOutputs(command, parameters);
                    return result;
                }
            }
            catch (DbException ex)
            {
                throw new SmartDBException(ex.Message + " [" + sql + "]", ex);
            }
        }

        /// <summary>The command for the text with one parameter per SmartParam, in order.</summary>
        internal DbCommand CreateCommand(string sql, CommandType type, SmartParam[] parameters)
        {
            DbCommand command = Connection.CreateCommand();
            command.CommandText = sql;
            command.CommandType = type;
            foreach (SmartParam param in parameters ?? new SmartParam[0])
            {
                DbParameter dbParam = command.CreateParameter();
                dbParam.ParameterName = param.Name;
                dbParam.Direction = param.Direction;
                if (param.DataType.HasValue)
                {
                    dbParam.DbType = (DbType)param.DataType.Value;
                    if (dbParam.DbType == DbType.AnsiStringFixedLength) dbParam.Size = 8000;
                }
                dbParam.Value = param.Value.Value ?? DBNull.Value;
                command.Parameters.Add(dbParam);
            }
            return command;
        }

        internal static void ReadOutputs(DbCommand command, SmartParam[] parameters)
        {
            for (int i = 0; parameters != null && i < parameters.Length; i++)
            {
                if (parameters[i].Direction != ParameterDirection.Input) parameters[i].Value = new SmartValue(command.Parameters[i].Value);
            }
        }

        internal static string BuildConnectionString(string dsn, string uid, string pwd)
        {
            string server = AppConfig.Instance[dsn + "/ADODBServer"].GetString();
            string database = AppConfig.Instance[dsn + "/ADODBName"].GetString();
            if (server.Length == 0)
            {
                using (RegistryKey key = Registry.LocalMachine.OpenSubKey(OdbcKey + dsn))
                {
                    server = Convert.ToString(key?.GetValue("Server")) ?? string.Empty;
                    database = Convert.ToString(key?.GetValue("Database")) ?? string.Empty;
                }
            }
            if (server.Length == 0 && string.IsNullOrEmpty(dsn)) throw new ArgumentException("No data source is configured for the DSN.", nameof(dsn));
            var builder = new SqlConnectionStringBuilder { DataSource = server.Length == 0 ? dsn : server };
            if (database.Length > 0) builder.InitialCatalog = database;
            if (string.IsNullOrEmpty(uid))
            {
                builder.IntegratedSecurity = true;
            }
            else
            {
                builder.UserID = uid;
                builder.Password = pwd;
            }
            return builder.ConnectionString;
        }

        public void Dispose()
        {
            if (m_Transaction == null) m_Connection?.Dispose();
            m_Connection = null;
        }
    }
}
