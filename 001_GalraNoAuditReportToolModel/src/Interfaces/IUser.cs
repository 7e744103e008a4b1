/*
 * Lets any type expose an integer user_id through one shared contract.
 */
namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface IUser
    {
        int user_id { get; set; }
    }
}
