/*
 * Reads LDAP-related user data through the injected ISolaireApi's Load queries and maps rows to
 * models by column name. Each query uses positional @0/@1 placeholders filled from an object
 * array, so the array order must match the placeholder order.
 */
using System.Collections.Generic;
using System.Text;
using System.Threading.Tasks;
using GalraNo.Enterprise.UserLoginDataAccess.Models;
using GalraNo.Solaire.DataAccess.Kbm.Interfaces;

namespace GalraNo.Enterprise.UserLoginDataAccess
{
    public class LdapDataAccess : ILdapDataAccess
    {
        private readonly ISolaireApi _solaireApi;

        public LdapDataAccess(ISolaireApi solaireApi)
        {
            _solaireApi = solaireApi;
        }

        public async Task<ProxyAccountModel> GetProxyAccount(string domain)
        {
            // A null, empty or whitespace domain skips the query and yields an empty model whose
            // two fields are null.
            if (string.IsNullOrWhiteSpace(domain))
            {
                return new ProxyAccountModel();
            }

            var optionsBy = new object[] {domain};
            // Proxy accounts are the user_mstr rows with user_id at or below -1000. Only the first
            // match for the domain is returned, or the default when none matches.
            var optionsSql =
                "SELECT LDAP_Username, LDAP_Distinguished_Name FROM user_mstr where LDAP_Domain = @0 and user_id <= -1000";
            return await _solaireApi.Load.FirstOrDefaultAsync<ProxyAccountModel>(optionsSql, optionsBy);
        }

        public async Task<IList<string>> GetLdapUser(string domain, string username)
        {
            var optionsBy = new object[] {domain, username};
            // Only user ids of zero or above are returned, which leaves out the rows with ids of
            // -1000 or less that GetProxyAccount reads. The result is copied into a new list.
            var optionsSql =
                "SELECT user_id FROM user_mstr where LDAP_Domain = @0 and LDAP_Username = @1 and user_id >= 0";
            return new List<string>(await _solaireApi.Load.QueryAsync<string>(optionsSql, optionsBy));
        }

        public async Task<LdapUserModel> VerifyLdapUser(string userId, string practiceId = "0001")
        {
            var optionsBy = new object[]
            {
                practiceId,
                userId
            };

            var sql = new StringBuilder();
            sql.Append(
                "SELECT sg.enterprise_id, sg.practice_id, ugx.group_id, um.pin_id, um.login_id, um.password, um.privacy_level, um.last_logon_date, p.practice_name, e.enterprise_name ");
            sql.Append("FROM security_groups sg, user_group_xref ugx, user_mstr um, practice p, enterprise e ");
            sql.Append("WHERE sg.group_id = ugx.group_id ");
            sql.Append("AND sg.practice_id = p.practice_id ");
            sql.Append("AND p.enterprise_id = e.enterprise_id ");
            sql.Append("AND um.user_id = ugx.user_id ");
            // The joins link user to groups, groups to practice and practice to enterprise. A user
            // in several groups of the practice yields several rows, and only the first is
            // returned.
            sql.Append("AND sg.practice_id = @0 ");
            sql.Append("AND um.user_id = @1 ");
            sql.Append("AND um.delete_ind = 'N' ");
            
            return await _solaireApi.Load.FirstOrDefaultAsync<LdapUserModel>(sql.ToString(), optionsBy);
        }

        public async Task<IList<string>> GetDomains()
        {
            var sql = "SELECT DISTINCT LDAP_Domain FROM user_mstr ORDER BY LDAP_Domain";
            return new List<string>(await _solaireApi.Load.QueryAsync<string>(sql, (object[]) null));
        }
    }
}
