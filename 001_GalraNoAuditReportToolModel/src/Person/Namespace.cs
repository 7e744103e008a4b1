// Imported by Requests/PersonLookupRequest.cs; the namespace holds no types.
namespace GalraNo.AuditReportTool.Model.Person
{
}
