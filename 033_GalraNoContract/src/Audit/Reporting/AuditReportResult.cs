using System.Runtime.Serialization;

namespace GalraNo.Contract.Audit.Reporting
{
    /// <summary>
    /// The report that the audit reporting service's GenerateReport returns.
    /// </summary>
    [DataContract]
    public class AuditReportResult
    {
    }
}
