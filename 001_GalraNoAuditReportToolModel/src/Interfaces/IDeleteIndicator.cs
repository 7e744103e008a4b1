/*
 * Lets any type expose a string delete_ind through one shared contract.
 */
namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface IDeleteIndicator
    {
        string delete_ind { get; set; }
    }
}
