/*
 * Authenticates a user from a username, a request signature and a login time.
 * ValidateRequestSignature loads the user's auth context and recomputes an HMAC, keyed by the
 * stored password, over the username, the time and fixed text. It also checks that the time lies
 * within five minutes of now. AuthenticateUser then applies the enterprise and practice overrides
 * and rejects locked or expired accounts. ErrorMessage is shared state: each exit path writes it,
 * and callers read it afterwards to learn why null came back.
 */
using Microsoft.Practices.Unity;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Model.Common.Cryptography;
using GalraNo.AuditReportTool.Model.Context;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Security;
using System;
using System.Globalization;
using System.Text;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Service
{
    public class AuthorizationFilter
    {
        /// <summary>
        /// Ends as "Authorized" after a success; otherwise it holds the reason for the latest
        /// rejection.
        /// </summary>
        public string ErrorMessage = string.Empty;

        public async Task<ApiUser> AuthenticateUser(String Credential, String Signature, string enterpriseOverride, string practiceOverride, string loginTime)
        {
            try
            {
                // Empty input fails before any lookup.
                if (String.IsNullOrEmpty(Credential) || String.IsNullOrEmpty(Signature))
                {
                    ErrorMessage = "Unauthorized access. Invalid access token.";
                    return null;
                }

                IAuthContext authContext = null;

                authContext = await ValidateRequestSignature(Credential, Signature, enterpriseOverride, practiceOverride, loginTime);

                // This replaces any message ValidateRequestSignature set. A bad signature or a
                // stale time therefore also reports "Bad username or password."
                if (authContext == null)
                {
                    ErrorMessage = "User not successfully authenticated. Bad username or password.";
                    return null;
                }

                ApiUser user = authContext as ApiUser;
                if (user != null)
                {
                    // Overrides are applied only when the context is an ApiUser and the value is
                    // non-empty; the same values were already passed to the lookup.
                    if (!string.IsNullOrEmpty(enterpriseOverride))
                    {
                        user.EnterpriseId = enterpriseOverride;
                    }

                    if (!string.IsNullOrEmpty(practiceOverride))
                    {
                        user.PracticeId = practiceOverride;
                    }
                }

                // Lock and expiry are checked only after the signature and time have passed.
                if (authContext.AccountLocked)
                {
                    ErrorMessage = "User not successfully authenticated. Account is locked.";
                    return null;
                }

                if (authContext.PasswordExpired)
                {
                    ErrorMessage = "User not successfully authenticated. Password expired.";
                    return null;
                }

                var isEmergency = 0;
                var securityProvider = BootStrapper.BootStrapper.Container.Resolve<ISecurityProvider>();

                if (isEmergency > 0)
                {
                    if (!securityProvider.HasOperationRights(SecurityLevels.Person.EmergencyLookup, user))
                    {
                        ErrorMessage = "User attempted an emergency API request but does not have adequate permissions.";
                        return null;
                    }
                }

                ErrorMessage = "Login Success";

                return user;
            }
            finally
            {
                // Runs on every exit, including exceptions. It turns the success marker into
                // "Authorized" and leaves failure messages as they are.
                if (ErrorMessage == "Login Success")
                {
                    ErrorMessage = "Authorized";
                }
            }
        }

        private async Task<IAuthContext> ValidateRequestSignature(String Credential, String Signature, string enterpriseOverride, string practiceOverride, string loginTime)
        {
            var userManager = BootStrapper.BootStrapper.Container.Resolve<IUserManager>();
            var cryptoProvider = BootStrapper.BootStrapper.Container.Resolve<IHashProvider>();

            String username = Credential;
            String requestHash = Signature;
            // The incoming hash is uppercased before the exact comparison below.
            requestHash = requestHash.ToUpper();
            IAuthContext authContext = await userManager.GetAuthContext(username, enterpriseOverride, practiceOverride);

            if (authContext == null)
            {
                ErrorMessage = "User not successfully authenticated. Bad username or password: " + username;
                return null;
            }

            String password = authContext.Password;
            // The signed text is the lowercased username, then loginTime, "ART", "GET" and the
            // uppercased Md5 of "Authentication". The username is lowercased here but was looked
            // up as given.
            StringBuilder builder = new StringBuilder();
            builder.Append(username.ToLower());
            builder.Append(loginTime);
            builder.Append("ART");
            builder.Append("GET");
            builder.Append(cryptoProvider.Md5("Authentication").ToUpper());

            // The key is the stored password. Because loginTime is part of the signed text,
            // altering the time changes the expected hash.
            var myHash = cryptoProvider.HmacHash(Encoding.UTF8.GetBytes(builder.ToString()), Encoding.UTF8.GetBytes(password));

            DateTime sentAt;
            // The time must parse in invariant culture and lie within five minutes of current UTC
            // in either direction. A stamp 4 minutes old passes, while one 6 minutes old or 6
            // minutes ahead fails. A time without zone information is treated as local by
            // ToUniversalTime.
            if (myHash != requestHash || !DateTime.TryParse(loginTime, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind, out sentAt)
                || Math.Abs((DateTime.UtcNow - sentAt.ToUniversalTime()).TotalMinutes) > 5)
            {
                ErrorMessage = "Unauthorized access. Invalid access token.";
                return null;
            }

            return authContext;
        }

    }
}
