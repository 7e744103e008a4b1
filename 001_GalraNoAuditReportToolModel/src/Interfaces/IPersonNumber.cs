/*
 * Lets any type expose a string person_nbr through one shared contract.
 */
namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface IPersonNumber
    {
        string person_nbr { get; set; }
    }
}
