using GalraNo.AuditReportTool.Model.Enumerables;
using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Model.Options
{
    /// <summary>
    /// Defines options SQL used to construct queries used to retrieve values, and invalidate values in the cache.
    /// </summary>
    public class OptionSqlDefinition
    {
        /// <summary>
        /// SQL used to query values.
        /// </summary>
        public string SqlQuery { get; set; }
        /// <summary>
        /// SQL used to invalidate cached values.
        /// </summary>
        public string InvalidateQuery { get; set; }
        /// <summary>
        /// Indicates how to parse the IEnumerable&lt;IDataRecord&gt; data reader object.
        /// Generally, there may exist OptionsBase objects that have between 1 and N columns of option values.
        /// True: The SQL returns 1 or more columns for a single row; there should never be more than 1 row in the reader.
        /// False: The SQL returns 2 columns, a column of option names and a column of option values. There may be multiple rows in the reader.
        /// </summary>
        public bool IsColumnOptionTable { get; set; } //Indicates how to parse the IEnumerable<IDataRecord> data reader object
        /// <summary>
        /// List of table names used to query the database, depending on the data located in cached objects.
        /// </summary>
        public List<string> TableNames { get; set; }
    }
}
