using GalraNo.Core.Logging;

namespace GalraNo.Core
{
    /// <summary>
    /// One named application instance with its log writer; the process keeps one as ProcessInstance.
    /// </summary>
    public class InstanceMgr
    {
        public InstanceMgr(string name, LogTarget logWriter)
        {
            LogWriter = logWriter;
        }

        public static InstanceMgr ProcessInstance { get; private set; }

        public LogTarget LogWriter { get; }

        public static void InitializeProcessInstance(InstanceMgr instance)
        {
            ProcessInstance = instance;
        }
    }
}
