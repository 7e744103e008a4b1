using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Model.Requests
{
    /// <summary>
    /// Enumerations of user lookup request fields, including first and last name, etc.
    /// The user lookup control is a treeview control that displays enterprise -> practice -> user
    /// </summary>
    public class UserLookupRequest
    {
        /// <summary>
        /// List of enterprise_ids used to filter the query results.
        /// </summary>
        public List<string> EnterpriseIds { get; set; }
        /// <summary>
        /// List of practice_ids used to filter the query results.
        /// </summary>
        public List<string> PracticeIds { get; set; }
        /// <summary>
        /// Used to filter users by which groups they belong to.
        /// </summary>
        public List<int> GroupIds { get; set; }
        /// <summary>
        /// Name filters stay null unless set; the model does not trim or validate them.
        /// </summary>
        public string FirstName { get; set; }
        public string LastName { get; set; }
        /// <summary>
        /// Defaults to false, so deleted users are left out unless a caller sets this.
        /// </summary>
        public bool IncludeDeletedUsers { get; set; }
    }
}
