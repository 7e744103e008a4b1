using System;
using System.Collections.Generic;
using GalraNo.Data;

namespace GalraNo.Shared.AppAccess
{
    /// <summary>
    /// Application-access layer: the client of the single sign-on (SAML/JSESSIONID) service that
    /// 028 NGCUserAccessToken asks about a station's session. No such service runs on these machines,
    /// so SSO reads as off, no session exists and no session id is valid (an empty claim set).
    /// </summary>
    public static class AALayer
    {
        /// <summary>The session id of the current sign-on.</summary>
        public static string JSessionId { get; set; } = string.Empty;

        /// <summary>The session id handed over on the command line.</summary>
        public static string clJsessionId { get; set; } = string.Empty;

        public static bool IsSSOEnabled => false;

        /// <summary>The claims the service returns for a session id ("HttpResponseCode" = "OK" when valid); empty when none vouches for it.</summary>
        public static Dictionary<string, string> JSessionIdIsValid(string jsessionId)
        {
            return new Dictionary<string, string>();
        }

        /// <summary>The session ("sessionUserId", "jsessionId") open on a station; empty when none.</summary>
        public static Dictionary<string, string> DoesSSOSessionExist(string stationId)
        {
            return new Dictionary<string, string>();
        }

        public static SmartDataTable GetExistingSSOSessionInformation(string userId)
        {
            throw new InvalidOperationException("No single sign-on session exists for user " + userId + ".");
        }

        public static void UpdatedAllSessionsWithSamlToken(string stationId, string userId, string jsessionId)
        {
            JSessionId = jsessionId;
        }

        public static void CleanUpInvalidJSessionId(string jsessionId)
        {
            if (JSessionId == jsessionId) JSessionId = string.Empty;
            if (clJsessionId == jsessionId) clJsessionId = string.Empty;
        }

        public static string RequestSamlToken(string application, string userId, string a, string b, string c, string d, string e)
        {
            throw new InvalidOperationException("The single sign-on service is not available.");
        }

        public static string GetJessionIdFromSamlToken(string samlToken)
        {
            throw new InvalidOperationException("The single sign-on service is not available.");
        }
    }
}
