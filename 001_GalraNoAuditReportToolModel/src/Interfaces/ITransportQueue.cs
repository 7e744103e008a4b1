/*
 * Wraps one System.Messaging queue on a named server; it reports its size and sends Message
 * objects.
 */
using System;
using System.Messaging;

namespace GalraNo.AuditReportTool.Model.Interfaces
{
    public interface ITransportQueue : IDisposable
    {
        string ServerName { get; }
        long Size { get; }
        void Send(Message message);
    }
}
