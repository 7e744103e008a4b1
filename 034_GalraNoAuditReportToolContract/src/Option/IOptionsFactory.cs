using GalraNo.AuditReportTool.Model.Login;

namespace GalraNo.AuditReportTool.Contract.Option
{
    public interface IOptionsFactory<T>
    {
        T Instance { get; }

        ApiUser loggedInUser { get; set; }
    }
}
