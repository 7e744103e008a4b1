using static GalraNo.AuditReportTool.Model.Security.SecurityLevels;

namespace GalraNo.AuditReportTool.Model.Security
{
    /// <summary>
    /// Provides a mechanism to get access level permissions
    /// </summary>
    public interface IUserPermissions
    {
        /// <summary>
        /// Returns the access level for a component; Contains reports whether the component has an
        /// entry.
        /// </summary>
        AccessLevel this[Permission component] { get; }

        bool Contains(Permission component);
    }
}
