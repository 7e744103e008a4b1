/*
 * Maps registered permissions to the access levels granted to one user, filled through the
 * internal Add by code in the same assembly.
 */
namespace GalraNo.AuditReportTool.Model.Security
{
    using global::System;
    using global::System.Collections.Generic;
    using global::System.Linq;
    using global::System.Reflection;


    public class UserPermissions : IUserPermissions
    {
        private readonly Dictionary<SecurityLevels.Permission, AccessLevel> m_AccessRights;

        public UserPermissions()
        {
            m_AccessRights = new Dictionary<SecurityLevels.Permission, AccessLevel>();
        }

	    /// <summary>
	    /// Adding a permission again overwrites its level instead of merging the flags.
	    /// </summary>
	    internal void Add(SecurityLevels.Permission component, AccessLevel level)
        {
            m_AccessRights[component] = level;
        }

        /// <summary>
        /// Absent permissions read as AccessLevel.None, so only Contains tells them apart from an
        /// entry explicitly set to None.
        /// </summary>
        public AccessLevel this[SecurityLevels.Permission component]
        {
            get { return m_AccessRights.ContainsKey(component) ? m_AccessRights[component] : AccessLevel.None; }
        }

        public bool Contains(SecurityLevels.Permission component)
        {
            return m_AccessRights.ContainsKey(component);
        }
    }
}
