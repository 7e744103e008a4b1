/*
 * Lets any type expose a string practice_id through one shared contract.
 */
namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface IPractice
    {
        string practice_id { get; set; }
    }
}
