/*
 * Holds a query string and an invalidate query, both freely settable.
 */
namespace GalraNo.AuditReportTool.Model.Options
{
    public class OptionSql
    {
        public string Query { get; set; }
        public string InvalidateQuery { get; set; }
    }
}
