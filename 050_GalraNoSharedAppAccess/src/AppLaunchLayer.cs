using System;
using System.Diagnostics;

namespace GalraNo.Shared.AppAccess
{
    /// <summary>Starts a product's executable for a station; an empty return means it started.</summary>
    public static class AppLaunchLayer
    {
        public static string LaunchApplication(string exePath, string stationId, string arg1, string arg2, string arg3, string arg4, string arg5)
        {
            try
            {
                Process.Start(exePath);
                return string.Empty;
            }
            catch (Exception ex)
            {
                return ex.Message;
            }
        }
    }

    /// <summary>Which side of a GSM single sign-on hand-over an external system is.</summary>
    public enum GSMExternalSystem : short
    {
        eParent = 1,
        eChild = 2
    }
}
