/*
 * Three permission categories, each tagged with a one-letter DatabaseValue code: S, T or D.
 */
using GalraNo.AuditReportTool.Model.Common;

namespace GalraNo.AuditReportTool.Model.Security
{
    public enum PermissionCategory
    {
        [DatabaseValue("S")] System,
        [DatabaseValue("T")] Template,
        [DatabaseValue("D")] Document
    }
}
