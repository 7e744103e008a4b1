/*
 * Immutable description of one permission: a category, an integer position within it and an
 * operation flag, all set once by the constructor because the setters are private.
 */
namespace GalraNo.AuditReportTool.Model.Security
{

    public class Permission
    {
        public Permission(PermissionCategory category, int position, bool isOperation)
        {
            Category = category;
            Position = position;
            IsOperation = isOperation;
        }
        public PermissionCategory Category { get; private set; }

        public int Position { get; private set; }

        public bool IsOperation { get; private set; }
    }
}
