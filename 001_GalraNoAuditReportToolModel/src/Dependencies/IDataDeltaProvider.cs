/*
 * Returns lists by key, optionally bypassing the cache. Also registers CacheableData and returns
 * Func factories that create a SqlCommand only when invoked.
 */
using System;
using System.Collections.Generic;
using System.Data.SqlClient;

namespace GalraNo.AuditReportTool.Model.Dependencies
{
	public interface IDataDeltaProvider
	{
		List<T> GetData<T>(string key, bool ignoreCache = false);

		void RegisterCacheableData(CacheableData cacheableData);

		Func<SqlCommand> BuildCommand(string query, object parameters = null);
	}
}
