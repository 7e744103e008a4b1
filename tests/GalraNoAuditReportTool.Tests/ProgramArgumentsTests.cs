using System;
using System.Diagnostics;
using System.IO;
using System.Threading.Tasks;
using Xunit;

namespace GalraNoAuditReportTool.Tests
{
    public class ProgramArgumentsTests
    {
        // The harness runs Program.Main with the given command line and prints
        // ManualURL|DoAutoLogin|AutoLoginEnterpriseId|AutoLoginPracticeId|AutoLoginEncryptedPin|ConnectWithConfigFile.
        [Theory]
        [InlineData("/URL=http://x", "http://x|False||||False")]
        [InlineData("/AUTOLOGIN:E1:P1:PIN", "|True|E1|P1|PIN|False")]
        [InlineData("/AUTOLOGIN:E1:P1", "|True||||False")]
        [InlineData("/CONNECTWITHCONFIGFILE", "|False||||True")]
        public async Task MainParsesTheCommandLine(string argument, string expected)
        {
            string harness = Path.Combine(AppDomain.CurrentDomain.BaseDirectory.Replace("GalraNoAuditReportTool.Tests", "ProgramArgumentsHarness"), "ProgramArgumentsHarness.exe");
            ProcessStartInfo info = new ProcessStartInfo("mono", "\"" + harness + "\" " + argument) { UseShellExecute = false, RedirectStandardOutput = true };
            info.EnvironmentVariables["MONO_IOMAP"] = "all";
            using (Process process = Process.Start(info))
            {
                var output = process.StandardOutput.ReadToEndAsync();
                if (!process.WaitForExit(30000)) process.Kill();
                Assert.Equal(expected, (await output).Trim());
            }
        }
    }
}
