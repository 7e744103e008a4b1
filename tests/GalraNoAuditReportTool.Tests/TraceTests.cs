using System;
using System.IO;
using System.Windows.Forms;
using GalraNo.AuditReportTool;
using GalraNo.AuditReportTool.Service;
using GalraNo.Core.Logging;
using Xunit;
using static GalraNoAuditReportTool.Tests.TestEnvironment;

namespace GalraNoAuditReportTool.Tests
{
    public class TraceTests
    {
        [Fact]
        public void TraceWindow_ShowsTheProgramsLog_AndTraceSettingsSwitchTheLogLevel()
        {
            AuditServiceHelper.InitializeLogger();
            Logger.Info("trace window check");
            string log = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LogFiles", "AuditReportToolLogs.log");
            Assert.True(PumpUntil(() => File.Exists(log) && File.ReadAllText(log).Contains("trace window check")));

            using (var form = new AuditReportToolForm("1.0"))
            {
                Init();
                form.Show();
                PumpUntil(() => form.Visible);
                bool traceShown = false;
                WhenOpen(f => f is TraceForm, f => { traceShown = true; f.Close(); });
                Field<ToolStripMenuItem>(form, "traceToolStripMenuItem").PerformClick();
                Assert.True(traceShown);

                Field<ToolStripMenuItem>(form, "debugToolStripMenuItem1").PerformClick();
                Assert.True(Logger.LevelSettings.IsEnabled(GalraNo.Core.Logging.LogLevel.Trace));
                Field<ToolStripMenuItem>(form, "defaultToolStripMenuItem1").PerformClick();
                Assert.False(Logger.LevelSettings.IsEnabled(GalraNo.Core.Logging.LogLevel.Trace));
                Assert.True(Field<ToolStripMenuItem>(form, "defaultToolStripMenuItem1").Checked);
            }
        }
    }
}
