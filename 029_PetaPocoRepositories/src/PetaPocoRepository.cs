namespace PetaPoco.Repositories
{
    using System;
    using System.Data;
    using System.Data.Common;
    using System.Data.SqlClient;
    using System.Reflection;
    using PetaPoco;
    using PetaPoco.DataAnnotations;

    /// <summary>
    /// Base class that encapsulates base functionality for PetaPoco repositories
    /// </summary>
    public abstract class PetaPocoRepository : PetapocoRepositoryBase
    {
        /// <summary>
        /// Gets a connection name for a given PoCo based on the DatabaseName attribute.
        /// If no DatabaseName attribute exists, null is returned.
        /// </summary>
        /// <typeparam name="TPoco">The type of a PetaPoco poco decorated with the DatabaseName attribute</typeparam>
        /// <returns>The connection name defined via the attribute or null</returns>
        public static string GetConnectionNameForPoco<TPoco>()
        {
            // Returns null when TPoco has no DatabaseName attribute, and GetDatabase then uses the
            // default connection name.
            return DatabaseNameAttribute.GetDatabaseName<TPoco>();
        }

        /// <summary>
        /// Gets a connection name for a given PoCo based on the DatabaseName attribute.
        /// If no DatabaseName attribute exists, null is returned.
        /// </summary>
        /// <param name="poco">An instance of a PetaPoco poco decorated with the DatabaseName attribute</param>
        /// <returns>The connection name defined via the attribute or null</returns>
        public static string GetConnectionNameForPoco(object poco)
        {
            // Uses the runtime type, so a subclass instance is looked up by its own attributes; a
            // null poco throws here.
            return DatabaseNameAttribute.GetDatabaseName(poco.GetType());
        }

        /// <summary>
        /// Gets a connection name for a given PoCo based on the DatabaseName attribute.
        /// If no DatabaseName attribute exists, null is returned.
        /// </summary>
        /// <param name="type">The Type of a PetaPoco poco decorated with the DatabaseName attribute</param>
        /// <returns>The connection name defined via the attribute or null</returns>
        public static string GetConnectionNameForPoco(Type type)
        {
            return DatabaseNameAttribute.GetDatabaseName(type);
        }

        /// <summary>
        /// Wraps an action such that it utilizes the repository's IDbCommand logger for the command executed within the action
        /// NOTE: Any code that utilizes a Database/PetaPocoRepository object should *always* utilize a using block, 
        /// so it gets disposed of correctly.  There is no need to wrap within this executor.
        /// </summary>
        /// <param name="db">The Database object on which the command(s) should be executed</param>
        /// <param name="executeCode">The code that should be executed</param>
        /// <returns>The result of the action being executed (could be a bool or a collection)</returns>
        public TResult ExecuteCommand<TResult>(Database db, Func<Database, TResult> executeCode)
        {
            Action<IDbCommand> executingCommandAction = null;
            try
            {
                // The handler is replaced, not added to, so any earlier executing handler on db is
                // overwritten.
                db.OnExecutingCommandAction = executingCommandAction ?? (cmd =>
                {
                    //Log our output and execute.
                    LogHelper.LogCommand(cmd, this.LoggerName);
                });

                // The db is not disposed here; the caller owns it, as the using blocks in Execute
                // do.
                return executeCode.Invoke(db);
            }
            catch (SqlException ex)
            {
                // Only SqlException is logged, together with db.LastCommand, and then rethrown
                // unchanged.
                LogHelper.LogError(this.LoggerName, db, ex);
                throw;
            }
        }

        /// <summary>
        /// Wraps an action such that it utilizes the repository's IDbCommand logger for the command executed within the action
        /// NOTE: Any code that utilizes a Database/PetaPocoRepository object should *always* utilize a using block, 
        /// so it gets disposed of correctly.  There is no need to wrap within this executor.
        /// </summary>
        /// <param name="db">The Database object on which the command(s) should be executed</param>
        /// <param name="executeCode">The code that should be executed</param>
        public void ExecuteCommand(Database db, Action<Database> executeCode)
        {
            Action<IDbCommand> executingCommandAction = null;
            try
            {
                db.OnExecutingCommandAction = executingCommandAction ?? (cmd =>
                {
                    //Log our output and execute.
                    LogHelper.LogCommand(cmd, this.LoggerName);
                });

                executeCode.Invoke(db);
            }
            catch (SqlException ex)
            {
                // Logs the SQL error with the last command and rethrows, the same as the generic
                // overload.
                LogHelper.LogError(this.LoggerName, db, ex);
                throw;
            }
        }
        #region Helper Methods

        /// <summary>
        /// Helper method to be used in repositories for upserts
        /// </summary>
        /// <param name="poco"></param>
        /// <param name="pocoType"></param>
        /// <param name="tableInfo"></param>
        /// <returns></returns>
        protected static object GetPrimaryKeyValueForPoco(object poco, IReflect pocoType, TableInfo tableInfo)
        {
            //Get the primary key value so we can determine if this is an inser or an update
            object primaryKeyValue = 0;
            // Looks the public instance key property up by the table's primary key column name,
            // ignoring case.
            var pk = pocoType.GetProperty(tableInfo.PrimaryKey, BindingFlags.IgnoreCase | BindingFlags.Instance | BindingFlags.Public);
            // If no property is found the default of 0 is returned and the caller decides on that
            // value.
            if (pk != null)
            {
                primaryKeyValue = pk.GetValue(poco, null);
            }
            return primaryKeyValue;
        }

        /// <summary>
        /// Deletes a poco from the database based on its primary key value
        /// </summary>
        /// <typeparam name="TPoco">The Poco type</typeparam>
        /// <param name="pocoOrPrimaryKey"></param>
        /// <returns>If a record was deleted from the database, true is returned, false otherwise.</returns>
        protected bool DeletePoco<TPoco>(object pocoOrPrimaryKey)
        {
            // Delete returns the number of affected rows, so any count above 0 means at least one
            // row was removed.
            return this.Execute<bool>(db => db.Delete<TPoco>(pocoOrPrimaryKey) > 0);
        }

        /// <summary>
        /// Executes a command on the database
        /// </summary>
        /// <param name="executeCode">Code that is executed against the database instance</param>
        /// <returns>The value returned by the executeCode, if applicable</returns>
        protected virtual TResult Execute<TResult>(Func<Database, TResult> executeCode)
        {
            // A null connection name means ConnectionStringName is used.
            return this.Execute<TResult>(null, executeCode);
        }

        /// <summary>
        /// Executes a command on the database
        /// </summary>
        /// <param name="connectionName">The name of the connection string to use</param>
        /// <param name="executeCode">Code that is executed against the database instance</param>
        /// <returns>The value returned by the executeCode, if applicable</returns>
        protected virtual TResult Execute<TResult>(string connectionName, Func<Database, TResult> executeCode)
        {
            // The database is disposed once the delegate returns, so anything it gives back must
            // not need an open connection.
            using (var db = GetDatabase(connectionName))
            {
                return this.ExecuteCommand<TResult>(db, executeCode);
            }
        }

        /// <summary>
        /// Executes a command on the database
        /// </summary>
        /// <param name="executeCode">Code that is executed against the database instance</param>
        protected virtual void Execute(Action<Database> executeCode)
        {
            this.Execute(null, executeCode);
        }

        /// <summary>
        /// Executes a command on the database
        /// </summary>
        /// <param name="connectionName">The name of the connection string to use</param>
        /// <param name="executeCode">Code that is executed against the database instance</param>
        protected virtual void Execute(string connectionName, Action<Database> executeCode)
        {
            // The database is disposed even when the delegate throws.
            using (var db = GetDatabase(connectionName))
            {
                ExecuteCommand(db, executeCode);
            }
        }

        /// <summary>
        /// Gets a Database object with the connection string
        /// </summary>
        /// <returns>A new instance of a Database object</returns>
        protected virtual Database GetDatabase()
        {
            return this.GetDatabase((string)null);
        }

        /// <summary>
        /// Gets a Database object with the connection string
        /// </summary>
        /// <param name="connectionName">The name of a connection string specified in app.config or web.config</param>
        /// <returns>A new instance of a Database object</returns>
        protected virtual Database GetDatabase(string connectionName)
        {
            // Only null falls back to ConnectionStringName; an empty string reaches the Database
            // constructor as it is.
            if (connectionName == null)
            {
                connectionName = this.ConnectionStringName;
            }

            // PetaPoco resolves this name as a connection string entry in the config.
            return new Database(connectionName);
        }

        /// <summary>
        /// Gets a Database object with the connection
        /// </summary>
        /// <param name="connection">A connection to the database</param>
        /// <returns>A new instance of a Database object</returns>
        protected virtual Database GetDatabase(IDbConnection connection)
        {
            // The caller keeps ownership of the connection.
            return new Database(connection);
        }

        /// <summary>
        /// Gets a Database object using the connection string name specified by the DatabaseName attribute on the Poco's type, if one exists.
        /// </summary>
        /// <param name="poco">The poco for which to retrieve the connection name for</param>
        /// <returns>A new instance of a Database object</returns>
        protected virtual Database GetDatabase(object poco)
        {
            var connectionName = GetConnectionNameForPoco(poco);
            // A poco type without the attribute gives a null name, which falls back to
            // ConnectionStringName.
            return this.GetDatabase(connectionName);
        }

        /// <summary>
        /// Saves or updates a poco.
        /// The Id of the poco will be populated on success.
        /// </summary>
        /// <typeparam name="TPoco">The Poco type</typeparam>
        /// <param name="poco">An instance of the poco class</param>
        /// <param name="isNew">Optional func used to determine if a poco is new by evaluating the poco and/or the primary key value</param>
        /// <returns>The updated poco instance with the Id parameter populated</returns>
        protected TPoco SavePoco<TPoco>(TPoco poco, Func<string, TPoco, bool> isNew = null)
            where TPoco : class
        {
            // Check before opening a database, so a null poco throws ArgumentNullException with no
            // connection made.
            if (poco == null)
            {
                throw new ArgumentNullException("poco");
            }

            Execute(db =>
            {
                // Table information comes from the static TPoco, not from the runtime type of
                // poco.
                var tableInfo = db.TableInfoFromPoco(typeof(TPoco));

                bool needsInsert;
                if (isNew == null)
                {
                    // Reads the key value by reflection when the caller gives no rule of its own.
                    var primaryKeyValue = GetPrimaryKeyValueForPoco(poco, typeof(TPoco), tableInfo);

                    //determine if this is an insert or an update.
                    needsInsert = MiscExtensionMethods.IsNewRecord(primaryKeyValue, typeof(TPoco), tableInfo);
                }
                else
                {
                    // A caller-supplied rule gets the table name and the poco and replaces the
                    // key-based check.
                    needsInsert = isNew(tableInfo.TableName, poco);
                }

                // Insert fills in the generated key on the poco; Update writes by its existing
                // key.
                if (needsInsert)
                {
                    //insert
                    db.Insert(poco);
                }
                else
                {
                    //update
                    db.Update(poco);
                }
            });

            // The same instance is returned, changed in place by the insert or update.
            return poco;
        }

        #endregion
    }
}
