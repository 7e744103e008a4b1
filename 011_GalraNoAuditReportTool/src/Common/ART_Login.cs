/*
 * Plain data holders for a list of permissions. Each permission has a name, an operation flag, a
 * position, and add, remove, update, view, print and execute flags.
 */
using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Common
{
    public class PermissionList
    {
        public List<Permission> Items { get; set; }
    }

    public class Permission
    {
        public string Name { get; set; }
        public bool IsOperation { get; set; }
        public int Position { get; set; }
        public bool Add { get; set; }
        public bool Remove { get; set; }
        public bool Update { get; set; }
        public bool View { get; set; }
        public bool Print { get; set; }
        public bool Execute { get; set; }
    }
}
