using System;
using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Model.Requests
{
    /// <summary>
    /// Enumerations of search request fields, including by enterprise, user, person, date range, etc.
    /// </summary>
    public class SearchAuditEvents
    {
        /// <summary>
        /// Row limit used whenever no positive limit has been set.
        /// </summary>
        private const int RESTRICT_REPORT_BY_DEFAULT = 25;
        private int m_RestrictReportBy;

        /// <summary>
        /// List of enterprise_ids used to filter the query results.
        /// </summary>
        public List<string> EnterpriseIds { get; set; }
        /// <summary>
        /// List of practice_ids used to filter the query results.
        /// </summary>
        public List<string> PracticeIds { get; set; }
        /// <summary>
        /// List of user_ids used to filter the query results.
        /// </summary>
        public List<int> UserIds { get; set; }
        /// <summary>
        /// List of person_ids used to filter the query results.
        /// </summary>
        public List<Guid> PersonIds { get; set; }
        /// <summary>
        /// List of encounter_ids used to filter the query results.
        /// </summary>
        public List<Guid> EncounterIds { get; set; }
        /// <summary>
        /// List of location_ids used to filter the query results.
        /// </summary>
        public List<Guid?> LocationIds { get; set; }
        /// <summary>
        /// List of audit actions used to filter the query results.
        /// </summary>
        public List<int> Actions { get; set; }
        /// <summary>
        /// Low boundary for database date range filtering the query results.
        /// </summary>
        public DateTime? StartDate { get; set; }
        /// <summary>
        /// High boundary for database date range filtering the query results.
        /// </summary>
        public DateTime? EndDate { get; set; }
        /// <summary>
        /// Contains information used to implement paging and sorting.
        /// </summary>
        public PaginationInfo PageInfo { get; set; }
        /// <summary>
        /// Restricts the SQL report by the row limit specified in this property.
        /// </summary>
        public int RestrictReportBy
        {
            get
            {
                // Zero or any negative value falls back to the default, so the effective limit is
                // always positive; for example, setting 0 or -5 yields 25 on read.
                if (m_RestrictReportBy > 0) return m_RestrictReportBy;
                return RESTRICT_REPORT_BY_DEFAULT;
            }
            set
            {
                // Stored as given, including values of zero or less; only the getter applies the
                // default.
                m_RestrictReportBy = value;
            }
        }

        public SearchAuditEvents()
        {
            // PageInfo is never null right after construction, so callers can set paging fields
            // without a null check; the filter lists, by contrast, start out null.
            PageInfo = new PaginationInfo();
        }
    }

    /// <summary>
    /// Contains information used to implement paging and sorting.
    /// </summary>
    public class PaginationInfo
    {
        public int PageIndex { get; set; }
        public int PageSize { get; set; }
        public string SortColumn { get; set; }
        /// <summary>
        /// Kept as an int; the model gives no meaning to particular values.
        /// </summary>
        public int SortOrder { get; set; }
    }
}
