using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;

using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Contract.Option;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Context;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Options;
using GalraNo.AuditReportTool.Model.Requests;
using System.Collections.Generic;
using GalraNo.AuditReportTool.Model.Security;
using GalraNo.AuditReportTool.Model.Results;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    /// <summary>
    /// Control logic for Users
    /// </summary>
    public class UserManager : IUserManager, System.IDisposable
    {
        private IUserEngine m_UserEngine;
        private readonly IOptionsFactory<UserManagerOptionSet> m_OptionFactory;

        /// <summary>
        /// Contruct a UserManager with dependencies
        /// </summary>
        /// <param name="userEngine"></param>
        /// <param name="optionFactory"></param>
        public UserManager(
            IUserEngine userEngine,
            IOptionsFactory<UserManagerOptionSet> optionFactory)
        {
            m_UserEngine = userEngine;
            m_OptionFactory = optionFactory;
        }

        /// <summary>
        /// Get user by login id
        /// </summary>
        /// <param name="username"></param>
        /// <returns>UserDto</returns>
        public async Task<UserDto> GetUserByLoginId(string username)
        {
            var User = await m_UserEngine.GetUserByLoginId(username);

            return User;
        }


        /// <summary>
        /// Get authentication context for the user.
        /// </summary>
        /// <param name="userId">user id</param>
        /// <param name="enterpriseOverride">enterprise override</param>
        /// <param name="practiceOverride">practice override</param>
        /// <returns></returns>
        public async Task<IAuthContext> GetAuthContext(int userId, string enterpriseOverride,
            string practiceOverride)
        {
            var result = await m_UserEngine.GetAuthContext(userId, enterpriseOverride, practiceOverride);

            return result;
        }

        /// <summary>
        /// Same as the overload above, but the user is identified by login name instead of numeric
        /// id.
        /// </summary>
        public async Task<IAuthContext> GetAuthContext(string username, string enterpriseOverride,
            string practiceOverride)
        {
            var result = await m_UserEngine.GetAuthContext(username, enterpriseOverride, practiceOverride);

            return result;
        }

        /// <summary>
        /// Get login defaults for the user.
        /// </summary>
        /// <param name="userId">User ID</param>
        /// <param name="loggedInUser">Logged in user</param>
        /// <returns></returns>
        public async Task<LoginDefaults> GetLoginDefaults(int userId, ApiUser loggedInUser )
        {            
            // The user is looked up first so an unknown id yields null rather than whatever the
            // engine would return for defaults of a missing user.
            var user = await m_UserEngine.GetUser(userId);
            if (user == null)
                return null;

            var loginDefaults = await m_UserEngine.GetLoginDefaults(userId, loggedInUser);

            return loginDefaults;
        }

        /// <summary>
        /// Set login defaults for the user.
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="enterpriseId"></param>
        /// <param name="practiceId"></param>
        /// <param name="locationId"></param>
        /// <param name="providerId"></param>
        /// <returns></returns>
        public async Task<bool> SetLoginDefaults(int userId, string enterpriseId, string practiceId,
            System.Guid locationId, System.Guid providerId, string timeZone)
        {
            // Enterprise and practice are required, while location and provider are Guids and may
            // be Guid.Empty; those are passed to the engine unchecked.
            Check.Argument.IsNotNullOrWhiteSpace(enterpriseId, nameof(enterpriseId));
            Check.Argument.IsNotNullOrWhiteSpace(practiceId, nameof(practiceId));

            // A missing user returns false instead of throwing, so callers must treat false as
            // "user not found"; the engine is not asked to save defaults in that case.
            var user = await m_UserEngine.GetUser(userId);
            if (user == null)
                return false;

            // The option factory reads the logged-in user to resolve options, so it is set to the
            // stored user before Instance is read below; reading Instance first would resolve
            // options without this user's enterprise and practice.
            m_OptionFactory.loggedInUser = new ApiUser() { EnterpriseId = user.EnterpriseId, PracticeId = user.PracticeId, Id = user.Id };

            // The practice-provider flag comes from the user's option set, not from the caller, so
            // the same request can save differently for users in different practices.
            var isPracticeProviderInd = m_OptionFactory.Instance.practice_providers_ind;

            await m_UserEngine.SetLoginDefaults(userId, enterpriseId, practiceId, locationId, providerId, timeZone, isPracticeProviderInd);


            return true;
        }

        /// <summary>
        /// Get users permission
        /// </summary>
        /// <param name="userId"></param>
        /// <param name="practiceId"></param>
        /// <param name="enterpriseId"></param>
        /// <param name="loggedInUser"></param>
        /// <returns></returns>
        public async Task<List<UserAccessPermission>> GetUserPermissions(int userId, string practiceId, string enterpriseId, ApiUser loggedInUser)
        {
            return await m_UserEngine.GetUserPermissions(userId, practiceId, enterpriseId, loggedInUser);
        }

        /// <summary>
        /// Get User Lookup Data
        /// </summary>
        /// <param name="criteria">User Lookup Data</param>
        /// <returns></returns>
        public async Task<List<UserLookupResult>> GetUserLookup(UserLookupRequest criteria)
        {
            // Criteria is checked here so a null request fails before reaching the engine; the
            // other lookups pass their arguments through unchecked.
            Check.Argument.IsNotNull(criteria, nameof(criteria));
            return await m_UserEngine.GetUserLookup(criteria);
        }

        /// <summary>
        /// Get User Audit DB Connection String
        /// </summary>
        /// <returns></returns>
        public async Task<string> GetAuditDBConnectionString()
        {
            return await m_UserEngine.GetAuditDBConnectionString();
        }

        /// <summary>
        /// Dispose resources.
        /// </summary>
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            // No finalizer is declared here, so this only matters for a derived class that adds
            // one.
            System.GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Dispose resources.
        /// </summary>
        /// <param name="disposing"></param>
        [ExcludeFromCodeCoverage]
        protected virtual void Dispose(bool disposing)
        {
            // Only the engine is released, and only on an explicit Dispose; a finalizer pass does
            // nothing here. Nulling the field makes a second Dispose a no-op, but any other call
            // after disposal fails on the null engine.
            if (!disposing || m_UserEngine == null)
                return;

            m_UserEngine.Dispose();
            m_UserEngine = null;
        }
    }
}
