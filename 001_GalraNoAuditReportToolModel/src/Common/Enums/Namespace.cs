// Imported by Common/Common.cs; the namespace holds no types.
namespace GalraNo.AuditReportTool.Model.Common.Enums
{
}
