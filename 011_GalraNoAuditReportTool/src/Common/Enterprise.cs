/*
 * Simple holder for an enterprise id and two name strings.
 */
namespace GalraNo.AuditReportTool.Common
{
    public class Enterprise
    {
        public string Id { get; set; }
        public string EnterpriseName { get; set; }
        public string Name { get; set; }
    }
}
