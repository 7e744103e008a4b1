using System;

namespace GalraNo.iFX.Proxy
{
    /// <summary>
    /// Connectivity of every intranet proxy: ConnectivityFailure when a call cannot reach its service,
    /// ConnectivityRestored on the first call that gets through after that.
    /// </summary>
    public static class ProxyEvents
    {
        private static bool failed;

        public static event EventHandler<ConnectivityFailureArgs> ConnectivityFailure;

        public static event EventHandler<ConnectivityRestoreArgs> ConnectivityRestored;

        internal static void OnConnectivityFailure(object sender, ConnectivityFailureArgs args)
        {
            failed = true;
            ConnectivityFailure?.Invoke(sender, args);
        }

        internal static void OnConnectivityRestored(object sender)
        {
            if (failed)
            {
                failed = false;
                ConnectivityRestored?.Invoke(sender, new ConnectivityRestoreArgs());
            }
        }
    }

    public class ConnectivityFailureArgs : EventArgs
    {
        public ConnectivityFailureArgs(Uri address, Exception error)
        {
            DisplayMessage = string.Format("The service at {0} cannot be reached: {1}", address, error.Message);
        }

        public string DisplayMessage { get; }
    }

    public class ConnectivityRestoreArgs : EventArgs
    {
    }
}
