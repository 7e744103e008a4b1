using GalraNo.Ccow.Basic;

namespace GalraNo.Ccow
{
    /// <summary>
    /// An application's link to the CCOW context manager (clinical context sharing). No context
    /// manager runs on these machines: the helper keeps the user context itself and stays
    /// disconnected until a caller joins it.
    /// </summary>
    public class CcowHelper
    {
        public bool UseCCOW { get; set; }

        public enumCcowConnectionState ConnectionState { get; private set; } = enumCcowConnectionState.Disconnected;

        public CcowUser User { get; } = new CcowUser();

        /// <summary>Stops taking part in the shared context.</summary>
        public void Suspend()
        {
            ConnectionState = enumCcowConnectionState.Suspended;
        }
    }

    /// <summary>The user subject of the shared context.</summary>
    public class CcowUser
    {
        public object IdValue { get; private set; }

        public string UserId => IdValue?.ToString();

        public void SetContext(string userId)
        {
            IdValue = userId;
        }

        public void SetContextByUserId(string userId)
        {
            IdValue = userId;
        }
    }
}

namespace GalraNo.Ccow.Basic
{
    public enum enumCcowConnectionState
    {
        eCcowConnectionState_Disconnected = 0,
        Disconnected = eCcowConnectionState_Disconnected,
        Connected = 1,
        Suspended = 2
    }

    public static class CcowManagerInterface
    {
        /// <summary>Whether a CCOW context manager is installed on this machine: none is here.</summary>
        public static bool IsCcowInstalled => false;
    }
}
