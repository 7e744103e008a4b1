/*
 * A disposable transport that accepts any object, reports a queue count, and is refreshed from
 * server names plus one queue name.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface ITransportProvider : IDisposable
    {
        int QueueCount { get; }
        void Transport(object data);
        void RefreshQueues(List<string> queueServers, string queueName);
    }
}
