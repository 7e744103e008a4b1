using System;
using System.Diagnostics;

namespace GalraNo.Shared.Core
{
    /// <summary>
    /// Utility class to return the stationId of an executing process.
    /// </summary>
    /// <remarks>
    /// StationId is defined as a concatenation of Machine Name and the session name or session id
    /// (depending on the operating system).
    /// </remarks>
    public class NgStationIdProvider
    {
        /// <summary>
        /// Environment variable that holds the terminal session name; it is only read on
        /// pre-version-6 Windows.
        /// </summary>
        private const string SessionName = "SESSIONNAME"; // RDPSessionName
        private const string Console = "Console";
        private const int OsMajorVersion = 6;

        /// <summary>
        /// Returns the in-use StationId.
        /// </summary>
        public static string GetStationId()
        {
            var sessionName = Environment.GetEnvironmentVariable(SessionName);
            var sessionId = Process.GetCurrentProcess().SessionId;
            var machineName = String.IsNullOrEmpty(Environment.MachineName) ? "Unknown" : Environment.MachineName;
            string stationId;

            // Before major version 6 the session name is used and the console session maps to the
            // bare machine name, e.g. "WS01" or "WS01:RDP-Tcp#3"; from version 6 on the numeric
            // session id is always appended, e.g. "WS01:2".
            if (Environment.OSVersion.Version.Major < OsMajorVersion)
            {
                stationId = (string.IsNullOrEmpty(sessionName) || sessionName.Equals(Console, StringComparison.OrdinalIgnoreCase))
                    ? machineName
                    : $"{machineName}:{sessionName}";
            }
            else
            {
                stationId = $"{machineName}:{sessionId}";
            }

            return stationId;
        }
    }
}
