/*
 * Base for providers that load registered SQL queries and keep the results in memory per key.
 * Subclasses register CacheableData entries. GetData finds an entry, runs its load command on a
 * new core-database connection, converts the reader through the entry's converter, and stores the
 * list for later calls. BuildCommand turns an anonymous parameter object into a factory that makes
 * a fresh SqlCommand each time.
 */
using System;
using System.Collections;
using System.Collections.Concurrent;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using GalraNo.AuditReportTool.Model.Configuration;

namespace GalraNo.AuditReportTool.Model.Dependencies
{
    public abstract class BaseDeltaProvider : IDataDeltaProvider
    {
        private readonly IConfigManager m_ConfigManager;

        protected BaseDeltaProvider(IConfigManager configManager)
        {
            m_ConfigManager = configManager;
            // Uses a concurrency level of twice the processor count and an initial capacity of 32;
            // both dictionaries let registrations and loads run from several threads.
            CacheableData = new ConcurrentDictionary<string, CacheableData>(Environment.ProcessorCount * 2, 32);
        }

        protected ConcurrentDictionary<string, CacheableData> CacheableData { get; }

        private readonly ConcurrentDictionary<string, object> m_Data = new ConcurrentDictionary<string, object>();

        public abstract void RegisterCacheableData(CacheableData cacheableData);

        /// <summary>
        /// Property values are captured once, here: new { id = 5 } gives one parameter named id
        /// with value 5, and a null property becomes DBNull.Value. Each call of the returned
        /// function builds a new command, so one command can be disposed without affecting the
        /// next.
        /// </summary>
        public Func<SqlCommand> BuildCommand(string query, dynamic parameters = null)
        {
            var paramList = new Dictionary<string, object>();

            if (parameters != null)
            {
                foreach (PropertyDescriptor property in TypeDescriptor.GetProperties(parameters))
                {
                    var value = property.GetValue(parameters);
                    paramList.Add(property.Name, value);
                }
            }

            SqlCommand Command()
            {
                var cmd = new SqlCommand(query);

                foreach (KeyValuePair<string, object> keyNValue in paramList)
                {
                    cmd.Parameters.AddWithValue(keyNValue.Key, keyNValue.Value ?? DBNull.Value);
                }

                return cmd;
            }

            return Command;
        }

        /// <summary>
        /// Runs the load command registered under the key, unless a loaded copy exists and
        /// ignoreCache is false. An unknown key or an exception gives a new empty list.
        /// </summary>
        public List<T> GetData<T>(string key, bool ignoreCache = false)
        {
            try
            {
                if (!ignoreCache && m_Data.TryGetValue(key, out var cached)) return ((IEnumerable)cached).Cast<T>().ToList();
                if (!CacheableData.TryGetValue(key, out var cacheableData)) return new List<T>();
                using (var connection = new SqlConnection(Helpers.ConnectionHelper.CoreDBConnectionString))
                using (var command = cacheableData.CreateLoadDataCommand())
                {
                    command.Connection = connection;
                    command.CommandTimeout = Helpers.ConnectionHelper.SqlCommandTimeout;
                    connection.Open();
                    using (var reader = command.ExecuteReader())
                    {
                        var data = cacheableData.Converter.ConvertReader(reader).Cast<T>().ToList();
                        // Replaces any earlier list under this key, so a reload with ignoreCache
                        // true also refreshes later cached reads.
                        m_Data[key] = data;
                        return data;
                    }
                }
            }
            catch (Exception)
            {
                return new List<T>();
            }
        }
    }
}
