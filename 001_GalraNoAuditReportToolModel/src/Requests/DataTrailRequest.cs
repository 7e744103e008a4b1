using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Model.Requests
{
    /// <summary>
    /// Contains the parameters for the search action on the data trail tab.
    /// </summary>
    public class DataTrailRequest
    {
        /// <summary>
        /// List of event ids used to filter the query results.
        /// </summary>
        public List<System.Guid> EventIds { get; set; }
    }
}
