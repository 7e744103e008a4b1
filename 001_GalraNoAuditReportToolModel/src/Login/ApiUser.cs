/*
 * Represents a user as an IAuthContext with identity, practice and location ids, access rights,
 * account flags and name formatting. AccountType and IsImpersonation have internal setters, so
 * outside this assembly they change only through ConvertToServiceUser, which marks an existing
 * ApiUser as a service account in place.
 */
using GalraNo.AuditReportTool.Model.Security;
using System;
using GalraNo.AuditReportTool.Model.Enumerables;
using GalraNo.AuditReportTool.Model.Context;

namespace GalraNo.AuditReportTool.Model.Login {
    public class ApiUser : IAuthContext {
        public int Id { get; set; }
        public string Username { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string MiddleInitial { get; set; }
        public string PracticeId { get; set; }
        public string EnterpriseId { get; set; }
        public Guid LocationId { get; set; }
        public string Password { get; set; }
        public Guid ProviderId { get; set; }
        public string TimeZone { get; set; }
        public int PrivacyLevel { get; set; }
        public IUserPermissions AccessRights { get; set; }
        public bool PasswordExpired { get; set; }
        public bool AccountLocked { get; set; }
        public AccountType AccountType { get; internal set; }
        public bool IsImpersonation { get; internal set; }
        public string FullName {
            get {
                // Null name parts become empty strings; first "A" and last "B" give "A B", and
                // with middle "M" give "A M B".
                if (string.IsNullOrWhiteSpace(this.MiddleInitial))
                    return this.FirstName?.Trim() + " " + this.LastName?.Trim();
                return this.FirstName?.Trim() + " " + this.MiddleInitial?.Trim() + " " + this.LastName?.Trim();
            }
        }
        /// <summary>
        /// The outer Trim removes the trailing space when there is no middle initial: last "B",
        /// first "A" gives "B, A"; all parts null give ",".
        /// </summary>
        public string FormattedFullName { get { return (this.LastName?.Trim() + ", " + this.FirstName?.Trim() + " " + this.MiddleInitial?.Trim()).Trim(); } }

        public override string ToString() {
            // Doubled braces are literal, so the result reads { authContext: name } with only the
            // username.
            return $"{{ authContext: {this.Username} }}";
        }
    }

    public static class AuthContextExtentions {
        public static void ConvertToServiceUser(this IAuthContext authContext, bool isImpersonation = false) {
            if (authContext == null) {
                throw new ArgumentNullException(nameof(authContext));
            }
            // Any IAuthContext other than ApiUser throws ArgumentException.
            if (!(authContext is ApiUser apiUser)) {
                throw new ArgumentException("AuthContext is not of type ApiUser.", nameof(authContext));
            }
            apiUser.AccountType = AccountType.Service;
            apiUser.IsImpersonation = isImpersonation;
        }
    }
}
