// Stand-in for PetaPoco's Database classes (CommonDatabase, Database, AsyncDatabase): pocos mapped to
// table rows over any ADO.NET provider, every value sent as a parameter (@0, @1, ...).
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Globalization;
using System.Linq;
using System.Reflection;

namespace PetaPoco
{
    public abstract class CommonDatabase : IDisposable
    {
        private readonly IDbConnection _connection;
        private readonly bool _ownsConnection;

        /// <summary>Opens the connection string of that name in the application's config file.</summary>
        protected CommonDatabase(string connectionStringName)
        {
            var setting = ConfigurationManager.ConnectionStrings[connectionStringName];
            if (setting == null)
            {
                throw new InvalidOperationException(string.Format("Can't find a connection string with the name '{0}'", connectionStringName));
            }

            var providerName = string.IsNullOrEmpty(setting.ProviderName) ? "System.Data.SqlClient" : setting.ProviderName;
            _connection = DbProviderFactories.GetFactory(providerName).CreateConnection();
            _connection.ConnectionString = setting.ConnectionString;
            _ownsConnection = true;
        }

        /// <summary>Works on the caller's connection, which stays the caller's to dispose.</summary>
        protected CommonDatabase(IDbConnection connection)
        {
            _connection = connection ?? throw new ArgumentNullException(nameof(connection));
        }

        public Action<IDbCommand> OnExecutingCommandAction { get; set; }

        public Action<IDbCommand> OnExecutedCommandAction { get; set; }

        /// <summary>The last command run, formatted with its parameters.</summary>
        public string LastCommand { get; private set; }

        public TableInfo TableInfoFromPoco(Type pocoType)
        {
            return TableInfo.FromPoco(pocoType);
        }

        protected bool IsSqlite
        {
            get { return _connection.GetType().Name.IndexOf("sqlite", StringComparison.OrdinalIgnoreCase) >= 0; }
        }

        protected T Run<T>(string sql, object[] args, Func<IDbCommand, T> execute)
        {
            var opened = _connection.State == ConnectionState.Closed;
            if (opened)
            {
                _connection.Open();
            }

            try
            {
                using (var cmd = _connection.CreateCommand())
                {
                    cmd.CommandText = sql;
                    for (var i = 0; i < args.Length; i++)
                    {
                        var parameter = cmd.CreateParameter();
                        parameter.ParameterName = "@" + i;
                        parameter.Value = args[i] ?? DBNull.Value;
                        cmd.Parameters.Add(parameter);
                    }

                    LastCommand = CommandFormatUtil.FormatCommand(cmd);
                    OnExecutingCommandAction?.Invoke(cmd);
                    var result = execute(cmd);
                    OnExecutedCommandAction?.Invoke(cmd);
                    return result;
                }
            }
            finally
            {
                if (opened)
                {
                    _connection.Close();
                }
            }
        }

        public void Dispose()
        {
            if (_ownsConnection)
            {
                _connection.Dispose();
            }
        }
    }

    public class Database : CommonDatabase
    {
        public Database(string connectionStringName) : base(connectionStringName)
        {
        }

        public Database(IDbConnection connection) : base(connection)
        {
        }

        /// <summary>Inserts the poco; an auto-increment key is read back into the poco and returned.</summary>
        public object Insert(object poco)
        {
            var tableInfo = TableInfoFromPoco(poco.GetType());
            var columns = tableInfo.Columns.Where(c => !(tableInfo.AutoIncrement && c.Key == tableInfo.KeyColumn.Key)).ToList();
            var sql = string.Format("INSERT INTO [{0}] ({1}) VALUES ({2})", tableInfo.TableName,
                string.Join(", ", columns.Select(c => "[" + c.Key + "]")),
                string.Join(", ", columns.Select((c, i) => "@" + i)));
            var args = columns.Select(c => c.Value.GetValue(poco, null)).ToArray();

            if (!tableInfo.AutoIncrement)
            {
                Run(sql, args, cmd => cmd.ExecuteNonQuery());
                return tableInfo.KeyColumn.Value?.GetValue(poco, null);
            }

            sql += IsSqlite ? "; SELECT last_insert_rowid()" : "; SELECT SCOPE_IDENTITY()";
            var id = Run(sql, args, cmd => cmd.ExecuteScalar());
            var key = tableInfo.KeyColumn.Value;
            key.SetValue(poco, TableInfo.ToPropertyType(id, key.PropertyType), null);
            return key.GetValue(poco, null);
        }

        /// <summary>Writes every column of the poco to the row with its key; returns the rows changed.</summary>
        public int Update(object poco)
        {
            var tableInfo = TableInfoFromPoco(poco.GetType());
            var columns = tableInfo.Columns.Where(c => c.Key != tableInfo.KeyColumn.Key).ToList();
            var sql = string.Format("UPDATE [{0}] SET {1} WHERE [{2}] = @{3}", tableInfo.TableName,
                string.Join(", ", columns.Select((c, i) => "[" + c.Key + "] = @" + i)),
                tableInfo.KeyColumn.Key, columns.Count);
            var args = columns.Select(c => c.Value.GetValue(poco, null))
                .Concat(new[] { tableInfo.KeyColumn.Value.GetValue(poco, null) }).ToArray();
            return Run(sql, args, cmd => cmd.ExecuteNonQuery());
        }

        /// <summary>Deletes by a poco's key or by a key value; returns the rows deleted.</summary>
        public int Delete<TPoco>(object pocoOrPrimaryKey)
        {
            var tableInfo = TableInfoFromPoco(typeof(TPoco));
            var key = pocoOrPrimaryKey is TPoco ? tableInfo.KeyColumn.Value.GetValue(pocoOrPrimaryKey, null) : pocoOrPrimaryKey;
            var sql = string.Format("DELETE FROM [{0}] WHERE [{1}] = @0", tableInfo.TableName, tableInfo.KeyColumn.Key);
            return Run(sql, new[] { key }, cmd => cmd.ExecuteNonQuery());
        }

        /// <summary>Reads the row with that key, or default when there is none.</summary>
        public TPoco SingleOrDefault<TPoco>(object primaryKey)
        {
            var tableInfo = TableInfoFromPoco(typeof(TPoco));
            var sql = string.Format("SELECT * FROM [{0}] WHERE [{1}] = @0", tableInfo.TableName, tableInfo.KeyColumn.Key);
            return Run(sql, new[] { primaryKey }, cmd =>
            {
                using (var reader = cmd.ExecuteReader())
                {
                    if (!reader.Read())
                    {
                        return default(TPoco);
                    }

                    var poco = Activator.CreateInstance<TPoco>();
                    for (var i = 0; i < reader.FieldCount; i++)
                    {
                        var column = tableInfo.Columns.FirstOrDefault(c => string.Equals(c.Key, reader.GetName(i), StringComparison.OrdinalIgnoreCase));
                        column.Value?.SetValue(poco, TableInfo.ToPropertyType(reader.GetValue(i), column.Value.PropertyType), null);
                    }

                    return poco;
                }
            });
        }
    }

    public class AsyncDatabase : CommonDatabase
    {
        public AsyncDatabase(string connectionStringName) : base(connectionStringName)
        {
        }

        public AsyncDatabase(DbConnection connection) : base(connection)
        {
        }
    }

    /// <summary>How a poco type maps to its table: from PetaPoco.DataAnnotations, else the type and property names.</summary>
    public class TableInfo
    {
        public string TableName { get; set; }

        public string PrimaryKey { get; set; }

        /// <summary>A single integer key is generated by the database.</summary>
        public bool AutoIncrement { get; set; }

        internal List<KeyValuePair<string, PropertyInfo>> Columns { get; private set; }

        internal KeyValuePair<string, PropertyInfo> KeyColumn
        {
            get { return Columns.FirstOrDefault(c => string.Equals(c.Key, PrimaryKey, StringComparison.OrdinalIgnoreCase)); }
        }

        public static TableInfo FromPoco(Type pocoType)
        {
            var tableName = (DataAnnotations.TableNameAttribute)Attribute.GetCustomAttribute(pocoType, typeof(DataAnnotations.TableNameAttribute));
            var primaryKey = (DataAnnotations.PrimaryKeyAttribute)Attribute.GetCustomAttribute(pocoType, typeof(DataAnnotations.PrimaryKeyAttribute));
            var tableInfo = new TableInfo
            {
                TableName = tableName?.Value ?? pocoType.Name,
                PrimaryKey = primaryKey?.Value ?? "ID",
                Columns = pocoType.GetProperties().Where(p => p.CanRead && p.CanWrite)
                    .Select(p => new KeyValuePair<string, PropertyInfo>(
                        ((DataAnnotations.ColumnAttribute)Attribute.GetCustomAttribute(p, typeof(DataAnnotations.ColumnAttribute)))?.Name ?? p.Name, p))
                    .ToList()
            };
            var keyType = tableInfo.KeyColumn.Value?.PropertyType;
            tableInfo.AutoIncrement = keyType == typeof(int) || keyType == typeof(long) || keyType == typeof(short);
            return tableInfo;
        }

        internal static object ToPropertyType(object value, Type propertyType)
        {
            if (value == null || value is DBNull)
            {
                return null;
            }

            var type = Nullable.GetUnderlyingType(propertyType) ?? propertyType;
            if (type.IsInstanceOfType(value))
            {
                return value;
            }

            if (type.IsEnum)
            {
                return Enum.ToObject(type, value);
            }

            if (type == typeof(Guid))
            {
                return value is byte[] bytes ? new Guid(bytes) : new Guid(value.ToString());
            }

            return Convert.ChangeType(value, type, CultureInfo.InvariantCulture);
        }
    }

    public static class MiscExtensionMethods
    {
        /// <summary>A record is new while its key still holds its type's empty value (null, 0, Guid.Empty, "").</summary>
        public static bool IsNewRecord(this object primaryKeyValue, Type pocoType, TableInfo tableInfo)
        {
            if (primaryKeyValue == null || primaryKeyValue as string == string.Empty)
            {
                return true;
            }

            var type = primaryKeyValue.GetType();
            return type.IsValueType && primaryKeyValue.Equals(Activator.CreateInstance(type));
        }
    }

    public static class CommandFormatUtil
    {
        /// <summary>The command text followed by one line per parameter: name, type and value.</summary>
        public static string FormatCommand(IDbCommand cmd)
        {
            var text = new System.Text.StringBuilder(cmd.CommandText);
            foreach (IDataParameter parameter in cmd.Parameters)
            {
                text.AppendFormat("{0}\t -> {1} [{2}] = \"{3}\"", Environment.NewLine, parameter.ParameterName,
                    parameter.Value == null ? "null" : parameter.Value.GetType().Name, parameter.Value);
            }

            return text.ToString();
        }
    }
}
