/*
 * Declares login-related data queries. These cover enterprise and practice lists, release and
 * database names, preferences and system flags, user id lookups, flagging a user for invalid
 * logins, and practice-scoped verification by login id and encrypted password.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.Enterprise.UserLoginDataAccess.Models;

namespace GalraNo.Enterprise.UserLoginDataAccess
{
    public interface IUserLoginDataAccess
    {
        Task<IList<EnterpriseModel>> Enterprises();
        Task<IList<PracticeModel>> Practices();
        Task<string> Release();
        Task<string> Database();

        Task<string> GetPreferenceValue(int preferenceId, string userId = "");
        Task<bool> GetCchitIndicator();
        Task<InvalidLoginRequestModel> GetInvalidLoginRequests();
        /// <summary>
        /// The lookup is by login id and returns the user id.
        /// </summary>
        Task<string> GetUserFromLoginId(string loginId, string password);
        Task<string> GetUser(string loginId);
        Task UpdateInactiveInvalidUser(string userId);

        Task<IList<LdapUserModel>> VerifyEncryptedUser(string loginId, string encryptedPassword, string practiceId);
    }
}
