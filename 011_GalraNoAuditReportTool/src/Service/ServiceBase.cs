/*
 * Base for service classes: it captures the creating thread's SynchronizationContext and a
 * per-instance lock object. Construction throws when no context is current, so subclasses must be
 * created on a thread that has one.
 */
using System;
using System.Threading;

namespace GalraNo.AuditReportTool.Service
{
    public class ServiceBase
    {
        public string BaseAddress { get; protected set; }
        public object SyncLock { get; protected set; }
        public SynchronizationContext SynchronizationContext { get; protected set; }


        protected ServiceBase()
        {
            SyncLock = new Object();
            SynchronizationContext = SynchronizationContext.Current;

            if (SynchronizationContext == null)
            {
                throw new Exception(this.ToString() + " could not obtain the Current Synchronization Context.");
            }
        }
    }
}
