/*
 * Runs login-related database queries through the injected ISolaireApi. Load reads single values
 * or row lists mapped by column name, and Save runs the one update. Values are passed as an object
 * array filling positional @0, @1, @2 placeholders in order, and the class keeps no state besides
 * the API reference.
 */
using System.Collections.Generic;
using System.Text;
using System.Threading.Tasks;
using GalraNo.Enterprise.UserLoginDataAccess.Models;
using GalraNo.Solaire.DataAccess.Kbm.Interfaces;

namespace GalraNo.Enterprise.UserLoginDataAccess
{
    public class UserLogonDataAccess : IUserLoginDataAccess
    {
        private readonly ISolaireApi _solaireApi;

        public UserLogonDataAccess(ISolaireApi solaireApi)
        {
            _solaireApi = solaireApi;
        }

        public async Task<IList<EnterpriseModel>> Enterprises()
        {
            var sql = "SELECT enterprise_id, enterprise_name FROM enterprise WHERE delete_ind = 'N' ORDER BY enterprise_name";
            // Returns only enterprises not flagged deleted, sorted by name. ConfigureAwait(false)
            // lets the continuation run off the caller's context, unlike the other methods.
            return new List<EnterpriseModel>(await _solaireApi.Load.QueryAsync<EnterpriseModel>(sql, (object[]) null).ConfigureAwait(false));
        }

        public async Task<IList<PracticeModel>> Practices()
        {
            var sql = "SELECT enterprise_id, practice_id, practice_name FROM practice";
            return new List<PracticeModel>(await _solaireApi.Load.QueryAsync<PracticeModel>(sql, (object[]) null));
        }

        public async Task<string> Release()
        {
            // Takes the newest PKG version row by create_timestamp. The alias only renames the
            // single column, which is read as a string.
            var optionsSql = "SELECT Top 1 release_name AS Release_Name FROM version WHERE product_id = 'PKG' ORDER BY create_timestamp DESC";
            return await _solaireApi.Load.FirstOrDefaultAsync<string>(optionsSql, (object[]) null);
        }

        public async Task<string> Database()
        {
            // db_name() returns the database of the current connection.
            var optionsSql = "SELECT db_name() AS database_name";
            return await _solaireApi.Load.FirstOrDefaultAsync<string>(optionsSql, (object[]) null);
        }

        public async Task<string> GetPreferenceValue(int preferenceId, string userId = "")
        {
            // A null, empty or whitespace userId becomes "-1". For example, GetPreferenceValue(5)
            // queries preference_id 5 with user_id "-1".
            if (string.IsNullOrWhiteSpace(userId))
            {
                userId = "-1";
            }

            var optionsBy = new object[] {preferenceId, userId};
            var optionsSql = "SELECT preference_value FROM preference_list WHERE preference_id = @0 AND user_id = @1";
            return await _solaireApi.Load.FirstOrDefaultAsync<string>(optionsSql, optionsBy);
        }

        public async Task<bool> GetCchitIndicator()
        {
            var cchitInd = await _solaireApi.Load.FirstOrDefaultAsync<string>("SELECT cchit_ind FROM sys_info", (object[]) null);
            // Only an exact "Y" gives true; "N", lower case, null or no row all give false.
            return cchitInd == "Y";
        }

        public async Task<InvalidLoginRequestModel> GetInvalidLoginRequests()
        {
            // Reads the first sys_info row's invalid-login settings into one model.
            return await _solaireApi.Load.FirstOrDefaultAsync<InvalidLoginRequestModel>(
                "SELECT nbr_invalid_login, deactivate_invalid_login_ind FROM sys_info", (object[]) null);
        }

        public async Task<string> GetUserFromLoginId(string loginId, string password)
        {
            var optionsBy = new object[]
            {
                loginId,
                password
            };

            // Returns the first user id whose row matches both values, or the default when none
            // does.
            return await _solaireApi.Load.FirstOrDefaultAsync<string>(
                "SELECT user_id FROM user_mstr WHERE login_id = @0 AND password = @1", optionsBy);
        }

        public async Task<string> GetUser(string loginId)
        {
            var optionsBy = new object[]
            {
                loginId
            };

            // This is the same lookup without the password, so it finds the user whether or not
            // the password matches.
            return await _solaireApi.Load.FirstOrDefaultAsync<string>(
                "SELECT user_id FROM user_mstr where login_id = @0", optionsBy);
        }

        public async Task UpdateInactiveInvalidUser(string userId)
        {
            var optionsBy = new object[]
            {
                userId
            };

            // Sets the deactivation flag only. The update does not check that the user exists, and
            // nothing is returned.
            await _solaireApi.Save.ExecuteAsync(
                "UPDATE user_mstr SET deact_invalid_login_user_ind = 'Y' WHERE user_id = @0", optionsBy);
        }

        public async Task<IList<LdapUserModel>> VerifyEncryptedUser(string loginId, string encryptedPassword,
            string practiceId)
        {
            // Uses the same joins as the LDAP verification, but keyed by login id and stored
            // password. It returns every matching row, one per security group the user has in the
            // practice.
            var sql = new StringBuilder();
            sql.Append(
                "SELECT sg.enterprise_id, sg.practice_id, um.user_id, ugx.group_id, um.pin_id, um.login_id, p.practice_name, e.enterprise_name, ");
            sql.Append("um.password, um.privacy_level, um.last_logon_date ");
            sql.Append("FROM security_groups sg, user_group_xref ugx, user_mstr um, practice p, enterprise e ");
            sql.Append("WHERE sg.group_id = ugx.group_id ");
            sql.Append("AND sg.practice_id = p.practice_id ");
            sql.Append("AND p.enterprise_id = e.enterprise_id ");
            sql.Append("AND um.user_id = ugx.user_id ");
            sql.Append("AND sg.practice_id = @0 ");
            sql.Append("AND um.login_id = @1 ");
            sql.Append("AND um.password = @2 ");
            sql.Append("AND um.delete_ind = 'N'");

            // The order must follow the placeholders: practiceId is @0, loginId @1 and
            // encryptedPassword @2.
            var optionsBy = new object[]
            {
                practiceId,
                loginId,
                encryptedPassword
            };

            return new List<LdapUserModel>(await _solaireApi.Load.QueryAsync<LdapUserModel>(sql.ToString(), optionsBy));
        }
    }
}
