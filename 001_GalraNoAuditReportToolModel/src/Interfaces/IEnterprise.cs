/*
 * Lets any type expose a string enterprise_id through one shared contract.
 */
namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface IEnterprise
    {
        string enterprise_id { get; set; }
    }
}
