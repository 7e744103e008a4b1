/*
 * Abstract base for repositories that run asynchronous database work. Each Execute overload builds
 * an AsyncDatabase from a connection name, attaches a callback that logs each executed command
 * under LoggerName, and then awaits the caller's delegate with it. If the delegate throws a
 * SqlException, the exception and the database's last command are logged as errors and the
 * exception is rethrown unchanged. A null connection name falls back to the inherited
 * ConnectionStringName.
 */
namespace PetaPoco.Repositories
{
    using System;
    using System.Data;
    using System.Data.Common;
    using System.Data.SqlClient;
    using System.Threading.Tasks;

    public abstract class PetaPocoAsyncRepository : PetapocoRepositoryBase
    {
        protected virtual async Task<TResult> Execute<TResult>(Func<AsyncDatabase, Task<TResult>> executeCode)
        {
            // Passing null makes GetAsyncDatabase use ConnectionStringName.
            return await this.Execute<TResult>(null, executeCode);
        }

        protected virtual async Task<TResult> Execute<TResult>(string connectionName, Func<AsyncDatabase, Task<TResult>> executeCode)
        {
            Action<IDbCommand> executingCommandAction = null;
            var asyncDatabase = this.GetAsyncDatabase(connectionName);

            try
            {
                if (executingCommandAction == null)
                {
                    executingCommandAction = cmd => LogHelper.LogCommand(cmd, this.LoggerName);
                }

                // The hook is set before executeCode runs, so commands the delegate executes reach
                // LogHelper.LogCommand, which writes them only when debug logging is on.
                asyncDatabase.OnExecutedCommandAction = executingCommandAction;

                return await executeCode(asyncDatabase);
            }
            catch (SqlException ex)
            {
                LogHelper.LogError(this.LoggerName, asyncDatabase, ex);
                // A bare throw keeps the original stack trace after logging.
                throw;
            }
        }

        protected virtual async Task Execute(Func<AsyncDatabase, Task> executeCode)
        {
            await this.Execute(null, executeCode);
        }

        protected virtual async Task Execute(string connectionName, Func<AsyncDatabase, Task> executeCode)
        {
            Action<IDbCommand> executingCommandAction = null;
            var asyncDatabase = this.GetAsyncDatabase(connectionName);

            try
            {
                if (executingCommandAction == null)
                {
                    executingCommandAction = cmd => LogHelper.LogCommand(cmd, this.LoggerName);
                }

                // Same logging hook and error path as the generic overload, for work with no
                // result.
                asyncDatabase.OnExecutedCommandAction = executingCommandAction;

                await executeCode(asyncDatabase);
            }
            catch (SqlException ex)
            {
                LogHelper.LogError(this.LoggerName, asyncDatabase, ex);
                throw;
            }
        }

        protected virtual AsyncDatabase GetAsyncDatabase()
        {
            return this.GetAsyncDatabase((string)null);
        }

        protected virtual AsyncDatabase GetAsyncDatabase(string connectionName)
        {
            // Only null falls back; an empty string is passed on as a name.
            if (connectionName == null)
            {
                connectionName = this.ConnectionStringName;
            }

            return new AsyncDatabase(connectionName);
        }

        protected virtual AsyncDatabase GetAsyncDatabase(DbConnection connection)
        {
            // None of the Execute overloads above use this overload.
            return new AsyncDatabase(connection);
        }
    }
}
