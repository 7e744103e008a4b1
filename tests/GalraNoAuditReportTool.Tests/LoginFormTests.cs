using System;
using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows.Forms;
using GalraNo.AuditReportTool.Controls;
using GalraNo.AuditReportTool.Service;
using Core = GalraNo.AuditReportTool.DataAccess.Model;
using Xunit;
using static GalraNoAuditReportTool.Tests.TestEnvironment;

namespace GalraNoAuditReportTool.Tests
{
    public class LoginFormTests
    {
        [Fact]
        public async Task Login_WithNeitherUserNameNorPassword_IsRefusedWithAMessage()
        {
            using (var login = new LoginForm())
            {
                bool messageShown = false;
                var closer = WhenOpen(f => f.GetType().Name.Contains("MessageBox"), f => { messageShown = true; f.Close(); });
                var validate = typeof(LoginForm).GetMethod("ValidateLoginCredentials", BindingFlags.Instance | BindingFlags.NonPublic);

                var result = (Task<bool>)validate.Invoke(login, null);

                Assert.True(PumpUntil(() => result.IsCompleted));
                closer.Stop();
                Assert.True(messageShown);
                Assert.False(await result);
            }
        }

        [Fact]
        public void Logon_WithoutEnterpriseAndPractice_IsRefusedWithAMessage()
        {
            using (var login = new LoginForm())
            {
                bool messageShown = false;
                var closer = WhenOpen(f => f.GetType().Name.Contains("MessageBox"), f => { messageShown = true; f.Close(); });
                var validate = typeof(LoginForm).GetMethod("ValidateEnterpriseSelection", BindingFlags.Instance | BindingFlags.NonPublic);

                bool result = (bool)validate.Invoke(login, null);

                closer.Stop();
                Assert.True(messageShown);
                Assert.False(result);
            }
        }

        [Fact]
        public void Logon_WithNeitherCasNorAnAuditDatabase_FailsWithAMessageAndTheFormStaysOpen()
        {
            using (var backend = new Backend())
            using (var login = new LoginForm())
            {
                backend.AddCore(new Core.UserMasterEntry { user_id = 5, login_id = "ann", password = "PW", delete_ind = "N" },
                    new Core.SecurityGroup { group_id = 10, enterprise_id = "E1", practice_id = "P1" }, new Core.UserGroupXref { user_id = 5, group_id = 10 });
                AuditServiceHelper.Instance.SetApiEncryptedPassword("ann", "PW");
                AuditServiceHelper.userId = Task.Run(() => AuditServiceHelper.Instance.AuthenticateUser(false)).Result.Id;
                foreach (var selection in new[] { "SelectedEnterpriseId", "SelectedPracticeId" })
                    typeof(LoginForm).GetProperty(selection, BindingFlags.Instance | BindingFlags.NonPublic).SetValue(login, selection.Contains("Enterprise") ? "E1" : "P1");
                bool messageShown = false;
                var closer = WhenOpen(f => f.GetType().Name.Contains("MessageBox"), f => { messageShown = true; f.Close(); });

                typeof(LoginForm).GetMethod("btnLogon_Click", BindingFlags.Instance | BindingFlags.NonPublic).Invoke(login, new object[] { null, EventArgs.Empty });

                Assert.True(PumpUntil(() => messageShown, 10000));
                closer.Stop();
                Assert.False(login.LoginSuccessful);
            }
        }
    }
}
