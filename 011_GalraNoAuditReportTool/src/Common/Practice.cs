namespace GalraNo.AuditReportTool.Common
{
    /// <summary>
    /// A practice as the filters show it; EnterpriseId ties it to its enterprise.
    /// </summary>
    public class Practice
    {
        public string Id { get; set; }
        public string EnterpriseId { get; set; }
        public string Name { get; set; }
    }
}
