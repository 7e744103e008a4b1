/*
 * Builds one ITransportQueue from a server name and a queue name.
 */
namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface ITransportQueueFactory
    {
        ITransportQueue Create(string serverName, string queueName);
    }
}
