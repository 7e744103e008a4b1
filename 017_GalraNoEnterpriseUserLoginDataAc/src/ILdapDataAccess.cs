/*
 * Declares the LDAP lookups: a domain's proxy account, user ids by domain and username,
 * practice-scoped user verification, and the list of known domains.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using GalraNo.Enterprise.UserLoginDataAccess.Models;

namespace GalraNo.Enterprise.UserLoginDataAccess
{
    public interface ILdapDataAccess
    {
        Task<ProxyAccountModel> GetProxyAccount(string domain);
        Task<IList<string>> GetLdapUser(string domain, string username);

        Task<LdapUserModel> VerifyLdapUser(string userId, string practiceId = "0001");
        Task<IList<string>> GetDomains();
    }
}
