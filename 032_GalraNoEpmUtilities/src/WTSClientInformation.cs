using System;

namespace GalraNo.Epm.Utilities
{
    /// <summary>
    /// The name of the computer a remote (terminal server) session is shown on; Windows gives it to
    /// the session as CLIENTNAME. Empty in a local session.
    /// </summary>
    public class WTSClientInformation
    {
        public WTSClientInformation(object owner)
        {
        }

        public string ClientName { get; private set; } = string.Empty;

        public void LoadClientInfo()
        {
            ClientName = Environment.GetEnvironmentVariable("CLIENTNAME") ?? string.Empty;
        }
    }
}
