using System;
using System.Linq;
using System.Text.RegularExpressions;
using GalraNo.Contract.Audit.Common;
using GalraNo.Core.Logging;

namespace GalraNo.Audit.Client
{
    /// <summary>
    /// Records audit events for the product, enterprise, practice and user set by SetContext.
    /// The audit service is not on these machines: each event is written as one line to the log.
    /// </summary>
    public static class AuditLog
    {
        private static string s_Product;
        private static string s_EnterpriseId;
        private static string s_PracticeId;
        private static int s_UserId;
        private static string s_UserName;
        private static string s_StationId;

        public static void SetContext(string product, string enterpriseId, string practiceId, int userId, string userName, string stationId = null)
        {
            s_Product = product;
            s_EnterpriseId = enterpriseId;
            s_PracticeId = practiceId;
            s_UserId = userId;
            s_UserName = userName;
            s_StationId = stationId ?? Environment.MachineName;
        }

        /// <summary>
        /// An action's category is its value divided by 1000.
        /// </summary>
        public static AuditCategory GetCategory(AuditAction action)
        {
            return (AuditCategory)((int)action / 1000);
        }

        /// <summary>
        /// Splits a PascalCase action name into words: "PrintAuditReport" gives "Print Audit Report".
        /// </summary>
        public static string GetHumanReadableAction(string action)
        {
            return Regex.Replace(action ?? string.Empty, "(?<=[a-z0-9])(?=[A-Z])|(?<=[A-Z])(?=[A-Z][a-z])", " ");
        }

        internal static void Write(AuditAction action, string message, DataTrail[] dataTrail, int processId = 0)
        {
            var trail = string.Join(", ", (dataTrail ?? new DataTrail[0]).Select(t => $"({t.Field}): {t.NewValue}"));
            var line = $"Audit {GetCategory(action)}/{action}: product={s_Product} enterprise={s_EnterpriseId} practice={s_PracticeId} user={s_UserId} {s_UserName} station={s_StationId} process={processId} message={message} trail={trail}";
            Logger.Info(line);
        }

        public static class SystemAudit
        {
            public static void SystemGeneralAuditEvent(AuditAction action, string eventMessage, DataTrail[] dataTrail)
            {
                Write(action, eventMessage, dataTrail);
            }
        }

        public static class ApplicationAccess
        {
            public static void SuccessfulLogOn(string product, string enterpriseId, string practiceId, int userId, int processId, string userName)
            {
                SetContext(product, enterpriseId, practiceId, userId, userName, s_StationId);
                Write(AuditAction.SuccessfulLogOn, userName + " logged on", null, processId);
            }
        }
    }
}
