using System;
using System.Threading.Tasks;
using GalraNo.Enterprise.UserLoginDataAccess;
using GalraNo.Solaire.DataAccess.Kbm;
using Microsoft.Data.Sqlite;
using NPoco;
using Xunit;

namespace GalraNo.Enterprise.UserLoginDataAccess.Tests
{
    public class DataAccessTests : IDisposable
    {
        private readonly SqliteConnection _connection = new SqliteConnection("Data Source=:memory:");
        private readonly Database _db;
        private readonly UserLogonDataAccess _logon;
        private readonly LdapDataAccess _ldap;

        public DataAccessTests()
        {
            _connection.Open();
            _db = new Database(_connection, DatabaseType.SQLite);
            _db.Execute("CREATE TABLE user_mstr (user_id INTEGER, login_id TEXT, password TEXT, LDAP_Domain TEXT, LDAP_Username TEXT, LDAP_Distinguished_Name TEXT, deact_invalid_login_user_ind TEXT)");
            _db.Execute("INSERT INTO user_mstr VALUES (-1000, 'proxy', NULL, 'corp.local', 'svc', 'encrypted', 'N')");
            _db.Execute("INSERT INTO user_mstr VALUES (7, 'jdoe', 'H', 'corp.local', 'svc', NULL, 'N')");
            _db.Execute("CREATE TABLE preference_list (preference_id INTEGER, user_id INTEGER, preference_value TEXT)");
            _db.Execute("INSERT INTO preference_list VALUES (1505, -1, 'system'), (1505, 7, 'mine')");
            _db.Execute("CREATE TABLE sys_info (cchit_ind TEXT, nbr_invalid_login INTEGER, deactivate_invalid_login_ind TEXT)");
            var api = new SolaireApi(_db);
            _logon = new UserLogonDataAccess(api);
            _ldap = new LdapDataAccess(api);
        }

        public void Dispose() => _connection.Dispose();

        [Theory]
        [InlineData("", "system")]
        [InlineData("7", "mine")]
        [InlineData("8", null)]
        public async Task PreferenceOfBlankUserIsTheSystemRow(string userId, string expected)
        {
            Assert.Equal(expected, await _logon.GetPreferenceValue(1505, userId));
        }

        [Theory]
        [InlineData("Y", true)]
        [InlineData("y", false)]
        [InlineData(null, false)]
        public async Task CchitIndicatorIsOnlyAnExactY(string stored, bool expected)
        {
            _db.Execute("INSERT INTO sys_info VALUES (@0, 3, 'Y')", stored);
            Assert.Equal(expected, await _logon.GetCchitIndicator());
        }

        [Fact]
        public async Task ProxyAccountIsKeptApartFromUsers()
        {
            Assert.Null((await _ldap.GetProxyAccount("")).LdapUsername);
            Assert.Equal("encrypted", (await _ldap.GetProxyAccount("corp.local")).LdapDistinguishedName);
            Assert.Equal(new[] { "7" }, await _ldap.GetLdapUser("corp.local", "svc"));
        }

        [Fact]
        public async Task InvalidUserIsDeactivated()
        {
            Assert.Equal("7", await _logon.GetUserFromLoginId("jdoe", "H"));
            await _logon.UpdateInactiveInvalidUser(await _logon.GetUser("jdoe"));
            Assert.Equal("Y", _db.ExecuteScalar<string>("SELECT deact_invalid_login_user_ind FROM user_mstr WHERE user_id = 7"));
        }
    }
}
