using System.Linq;
using System.Reflection;
using System.Threading.Tasks;
using System.Windows.Forms;
using GalraNo.AuditReportTool.Controls;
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
    }
}
