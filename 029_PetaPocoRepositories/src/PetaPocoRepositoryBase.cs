namespace PetaPoco.Repositories
{
    using System;
    using System.Configuration;
    using System.Data.Common;
    using System.Data.SqlClient;
    using Common.Logging;
    using PetaPoco;
    using PetaPoco.DataAnnotations;

    /// <summary>
    /// Base class for all PetaPoco repositories to derive from
    /// </summary>
    public abstract class PetapocoRepositoryBase
    {
        /// <summary>
        /// Gets or sets the the connection string name for the inherited repository
        /// </summary>
        protected string ConnectionStringName { get; set; }

        /// <summary>
        /// Gets a connection string by name
        /// </summary>
        /// <param name="name">The name of a connection string element in the config file</param>
        /// <returns>The real connection string</returns>
        public static string GetConnectionString(string name)
        {
            // ConfigurationManager reads connection strings from the app.config or web.config of
            // the running application, not from this library's own config.
            var connectionStrings = ConfigurationManager.ConnectionStrings;
            var setting = connectionStrings[name];

            // An unknown name gives null from the collection, so fail here with the name in the
            // message rather than later with a null connection string.
            if (setting == null)
            {
                throw new ApplicationException(string.Format("The specified connection name was not found in the current config: {0}", name));
            }

            return setting.ConnectionString;
        }

        /// <summary>
        /// Creates a connection to the database using the repository's specified connection name
        /// </summary>
        /// <returns>A connection to the database</returns>
        protected DbConnection CreateConnection()
        {
            string connectionString = GetConnectionString(this.ConnectionStringName);
            // Always a SqlClient connection, whatever provider the config entry names; the caller
            // owns it and must dispose it.
            return new SqlConnection(connectionString);
        }

        /// <summary>
        /// Optional logger name property for extending repositories
        /// </summary>
        public string LoggerName { get; set; }
    }
}
