/*
 * Registers cacheable queries and loads each one in the background when it is registered;
 * registering the same key again does nothing. A reload goes through GetData with ignoreCache
 * true, invoked by reflection with the entry's ReturnType as the type argument. A SQL dependency
 * notification runs the stored reload callback, drops its container and registers the entry again.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.Configuration;

namespace GalraNo.AuditReportTool.Model.Dependencies
{
    public class SqlDependencyDataDeltaProvider : BaseDeltaProvider
    {
        private readonly IConfigManager m_ConfigManager;
        private readonly Dictionary<string, DependencyContainer> m_DependencyList = new Dictionary<string, DependencyContainer>();

        public SqlDependencyDataDeltaProvider(IConfigManager configManager) : base(configManager)
        {
            m_ConfigManager = configManager;
        }

        public override void RegisterCacheableData(CacheableData cacheableData)
        {
            if (!CacheableData.TryAdd(cacheableData.Key, cacheableData))
                return;

            Action onDataUpdated = () =>
            {
                // GetData is generic, so reflection builds GetData<ReturnType> at run time;
                // ignoreCache true forces a fresh query and store.
                var m = GetType().GetMethod("GetData", new Type[] {typeof(string), typeof(bool)});
                m?.MakeGenericMethod(cacheableData.ReturnType).Invoke(this, new object[] { cacheableData.Key, true});
            };

            RegisterChangeNotification(cacheableData, onDataUpdated);

            // First time load the data
            Task.Factory.StartNew(onDataUpdated);
        }

        private void RegisterChangeNotification(CacheableData cacheableData, Action onDataUpdated)
        {
        }

        private void OnSqlNotification(object sender, SqlNotificationEventArgs e)
        {
            try
            {
                if (!(sender is SqlDependency dependency))
                    return;

                // The handler is unhooked first because a SqlDependency fires only once; a new
                // registration follows the reload.
                dependency.OnChange -= OnSqlNotification;

                if (m_DependencyList.TryGetValue(dependency.Id, out DependencyContainer dependencyContainer))
                {
                    dependencyContainer.OnDataUpdated();

                    m_DependencyList.Remove(dependency.Id);

                    RegisterChangeNotification(dependencyContainer.CacheableData, dependencyContainer.OnDataUpdated);
                }
            }
            catch (Exception)
            {
                throw;
            }
        }
    }
}
