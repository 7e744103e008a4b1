using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Dependencies;
using GalraNo.AuditReportTool.Model.Enumerables;
using GalraNo.AuditReportTool.Model.Interfaces;
using GalraNo.AuditReportTool.Model.Options;
using Microsoft.Practices.Unity;

namespace GalraNo.AuditReportTool.Tests
{
    /// <summary>
    /// Stands in for SQL Server under the options repository: every option type has SQL, and the
    /// enterprise options load the given rows.
    /// </summary>
    internal sealed class OptionRows : IOptionSqlProvider, IDataDeltaProvider
    {
        private readonly List<Option> m_Rows;

        private OptionRows(List<Option> rows)
        {
            m_Rows = rows;
        }

        public static void Serve(IUnityContainer container, params Option[] rows)
        {
            var server = new OptionRows(new List<Option>(rows));
            container.RegisterInstance<IOptionSqlProvider>(server);
            container.RegisterInstance<IDataDeltaProvider>(server);
        }

        public bool IsInitialized => true;

        public void InitializeOptionMapping()
        {
        }

        public OptionSql GetOptionSql(OptionType optionType) => new OptionSql { Query = "load", InvalidateQuery = "check" };

        public List<T> GetData<T>(string key, bool ignoreCache = false) =>
            key.StartsWith("EnterpriseOptions_") ? (List<T>)(object)new List<Option>(m_Rows) : new List<T>();

        public void RegisterCacheableData(CacheableData cacheableData)
        {
        }

        public Func<SqlCommand> BuildCommand(string query, object parameters = null) => () => new SqlCommand(query);
    }
}
