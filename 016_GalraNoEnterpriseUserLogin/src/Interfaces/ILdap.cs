/*
 * LDAP operations the login view model uses: list domains, resolve a user id from credentials,
 * then verify that id.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
namespace GalraNo.Enterprise.UserLogin.Interfaces
{
    public interface ILdap
    {
        Task<Enums.UserValidationErrorCodes> VerifyLdapUser(string userId, string practiceId = "0001");
        Task<IList<string>> GetDomains();
        Task<string> GetLdapUser(string domain, string username, string password, AuthenticationMode authenticationMode, bool silentMode = false);
    }
}
