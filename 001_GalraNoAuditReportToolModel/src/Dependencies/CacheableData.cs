/*
 * Describes one cacheable query: its key, load and invalidation command factories, a row
 * converter, and the result element type.
 */
using System;
using System.Data.SqlClient;

namespace GalraNo.AuditReportTool.Model.Dependencies
{
    public class CacheableData
    {
        public Func<SqlCommand> CreateLoadDataCommand { get; set; }

        public Func<SqlCommand> CreateCacheInvalidateCommand { get; set; }

        public ISqlReaderConverter Converter { get; set; }

        public string Key { get; set; }

        public Type ReturnType { get; set; }
    }
}
