using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using GalraNo.Enterprise.Cryptography;
using GalraNo.Enterprise.UserLogin;
using GalraNo.Enterprise.UserLogin.Events;
using GalraNo.Enterprise.UserLoginDataAccess;
using GalraNo.Solaire.DataAccess.Kbm;
using GalraNo.Solaire.DataAccess.Kbm.Interfaces;
using Microsoft.Data.Sqlite;
using NPoco;
using Prism.Events;
using Xunit;

namespace GalraNo.Enterprise.UserLogin.Tests
{
    public class UserLoginViewModelTests : IDisposable
    {
        private readonly SqliteConnection _connection = new SqliteConnection("Data Source=:memory:");
        private readonly CountingApi _api;
        private readonly EventAggregator _events = new EventAggregator();
        private readonly UserLoginViewModel _viewModel;

        public UserLoginViewModelTests()
        {
            _connection.Open();
            var db = new Database(_connection, DatabaseType.SQLite);
            db.Execute("CREATE TABLE enterprise (enterprise_id TEXT, enterprise_name TEXT, delete_ind TEXT)");
            db.Execute("CREATE TABLE practice (enterprise_id TEXT, practice_id TEXT, practice_name TEXT)");
            db.Execute("CREATE TABLE user_mstr (user_id INTEGER, login_id TEXT, password TEXT, pin_id TEXT, privacy_level INTEGER, last_logon_date TEXT, delete_ind TEXT)");
            db.Execute("CREATE TABLE security_groups (group_id INTEGER, enterprise_id TEXT, practice_id TEXT)");
            db.Execute("CREATE TABLE user_group_xref (user_id INTEGER, group_id INTEGER)");
            db.Execute("CREATE TABLE preference_list (preference_id INTEGER, user_id TEXT, preference_value TEXT)");
            db.Execute("CREATE TABLE sys_info (cchit_ind TEXT, nbr_invalid_login INTEGER, deactivate_invalid_login_ind TEXT)");
            db.Execute("INSERT INTO enterprise VALUES ('00001', 'North Clinic', 'N')");
            db.Execute("INSERT INTO practice VALUES ('00001', '0001', 'Family Practice')");
            // The stored password is the SHA1 of the lower-cased login, "nghash" and the password.
            db.Execute("INSERT INTO user_mstr VALUES (7, 'JDoe', @0, NULL, 0, NULL, 'N')", new NgSha1().GetHash("jdoe" + "nghash" + "s3cret", HashType.ngSha1));
            db.Execute("INSERT INTO security_groups VALUES (3, '00001', '0001')");
            db.Execute("INSERT INTO user_group_xref VALUES (7, 3)");
            db.Execute("INSERT INTO preference_list VALUES (1719, '-1', '1')");
            db.Execute("INSERT INTO sys_info VALUES ('N', 0, 'N')");

            _api = new CountingApi(new SolaireApi(db));
            var dataAccess = new UserLogonDataAccess(_api);
            _viewModel = new UserLoginViewModel(_events, dataAccess, new UserAccessToken(dataAccess, new NgSha1()), new Ldap(new LdapDataAccess(_api)));
            _viewModel.EnterpriseSelectedItem = dataAccess.Enterprises().Result.Single();
            _viewModel.PracticeSelectedItem = dataAccess.Practices().Result.Single();
            _api.Calls = 0;
        }

        public void Dispose() => _connection.Dispose();

        [Theory]
        [InlineData(null, "s3cret")]
        [InlineData("JDoe", " ")]
        public void BlankFieldIsRefusedWithoutDataCall(string user, string password)
        {
            Assert.False(Login(user, password));
            Assert.Equal("User and Password fields cannot be blank!", _viewModel.Exceptions.Single().Exception.Message);
            Assert.Equal(0, _api.Calls);
        }

        [Fact]
        public void VerifiedUserLogsOnAndIsRemembered()
        {
            Assert.True(Login("JDoe", "s3cret"));
            Assert.Empty(_viewModel.Exceptions);
            Assert.Equal("JDOE", IniHelper.ReadString("LOGON", "Last_UserName", "", IniHelper.GetNgConfigIniFileName()));
        }

        [Fact]
        public async Task WrongPasswordCountsTheAttempt_AndTheFourthClosesTheLogin()
        {
            var exits = 0;
            _events.GetEvent<ExitEvent>().Subscribe(() => exits++);
            Assert.False(Login("JDoe", "guess"));
            Assert.Equal("Invalid login attempt. Please try again.", _viewModel.Exceptions.Single().Exception.Message);
            Assert.Equal(1, typeof(UserLoginViewModel).GetField("_loginAttempts", BindingFlags.NonPublic | BindingFlags.Instance).GetValue(_viewModel));

            var login = typeof(UserLoginViewModel).GetMethod("Login", BindingFlags.NonPublic | BindingFlags.Instance);
            for (var attempt = 2; attempt <= 4; attempt++)
            {
                Assert.Equal(0, exits);
                await (Task)login.Invoke(_viewModel, null);
            }
            Assert.Equal(1, exits);
        }

        [Fact]
        public async Task RememberedEnterpriseBringsItsOwnPractices()
        {
            var db = new Database(_connection, DatabaseType.SQLite);
            db.Execute("INSERT INTO enterprise VALUES ('00002', 'South Clinic', 'N')");
            db.Execute("INSERT INTO practice VALUES ('00002', '0002', 'Pediatrics')");
            IniHelper.WriteString("LOGON", "Last_Enterprise", "South Clinic", IniHelper.GetNgConfigIniFileName());

            await SetUp();

            Assert.Equal("00002", _viewModel.EnterpriseSelectedItem.EnterpriseId);
            Assert.Equal(new[] { "0002" }, _viewModel.Practices.Select(p => p.PracticeId));
            Assert.Equal("0002", _viewModel.PracticeSelectedItem.PracticeId);
        }

        [Fact]
        public async Task BypassDeactivatesAfterTheStoredNumberOfFailures()
        {
            var db = new Database(_connection, DatabaseType.SQLite);
            db.Execute("ALTER TABLE user_mstr ADD COLUMN deact_invalid_login_user_ind TEXT");
            db.Execute("INSERT INTO preference_list VALUES (189, '-1', '1')");
            db.Execute("UPDATE sys_info SET nbr_invalid_login = 2, deactivate_invalid_login_ind = 'Y'");
            await SetUp();
            var exits = 0;
            _events.GetEvent<ExitEvent>().Subscribe(() => exits++);
            _viewModel.UserName = "JDoe";
            _viewModel.Password = "guess";

            var login = typeof(UserLoginViewModel).GetMethod("Login", BindingFlags.NonPublic | BindingFlags.Instance);
            for (var attempt = 1; attempt <= 3; attempt++)
            {
                Assert.Equal(0, exits);
                await (Task)login.Invoke(_viewModel, null);
            }

            Assert.Equal(1, exits);
            Assert.Equal("Y", db.ExecuteScalar<string>("SELECT deact_invalid_login_user_ind FROM user_mstr WHERE user_id = 7"));
        }

        /// <summary>Runs the setup LoadData ends with (Active Directory allowed), database sign-in remembered.</summary>
        private async Task SetUp()
        {
            IniHelper.WriteString("LOGON", "Last_Auth_Mode", "0", IniHelper.GetNgConfigIniFileName());
            await (Task)typeof(UserLoginViewModel).GetMethod("SetUp", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(_viewModel, null);
        }

        /// <summary>True when LoginSuccessFulEvent comes, false when an error is shown.</summary>
        private bool Login(string user, string password)
        {
            var done = new TaskCompletionSource<bool>();
            _events.GetEvent<LoginSuccessFulEvent>().Subscribe(() => done.TrySetResult(true));
            _viewModel.Exceptions.CollectionChanged += (s, e) => done.TrySetResult(false);
            _viewModel.UserName = user;
            _viewModel.Password = password;
            _viewModel.LoginCommand.Execute();
            Assert.True(done.Task.Wait(TimeSpan.FromSeconds(10)));
            return done.Task.Result;
        }

        private class CountingApi : ISolaireApi, ISolaireLoad, ISolaireSave
        {
            private readonly ISolaireApi _inner;
            public int Calls;

            public CountingApi(ISolaireApi inner) => _inner = inner;

            public ISolaireLoad Load => this;
            public ISolaireSave Save => this;

            public Task<IEnumerable<T>> QueryAsync<T>(string sql, params object[] args) { Calls++; return _inner.Load.QueryAsync<T>(sql, args); }
            public Task<T> FirstOrDefaultAsync<T>(string sql, params object[] args) { Calls++; return _inner.Load.FirstOrDefaultAsync<T>(sql, args); }
            public Task<int> ExecuteAsync(string sql, params object[] args) { Calls++; return _inner.Save.ExecuteAsync(sql, args); }
        }
    }
}
