using System;
using System.IO;
using System.Linq;
using System.Xml.Linq;
using GalraNo.Core.Configuration;
using GalraNo.Core.Logging;
using Xunit;

namespace GalraNo.Core.Tests
{
    public class CoreTests
    {
        [Fact]
        public void AppConfigReadsSectionsKeysAndTheDataSource()
        {
            string ini = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".ini");
            File.WriteAllText(ini, "[Data Sources]\r\nSource1 = Prod\r\n\r\n[prod]\r\nUID=sa\r\nPWD=\"secret\"\r\n[General Options]\r\nDraw_Gradients=1\r\n");
            string before = AppConfig.Instance.INI_FileName;
            try
            {
                AppConfig.Instance.INI_FileName = ini;
                Assert.Equal("Prod", AppConfig.Instance.GetDSN());
                Assert.Equal("sa", AppConfig.Instance.GetUID());
                Assert.Equal("secret", AppConfig.Instance.GetPWD("PROD"));
                Assert.Equal("1", AppConfig.Instance["general options/draw_gradients"].GetString());
                Assert.Equal(string.Empty, AppConfig.Instance["General Options/Missing"].GetString());
            }
            finally
            {
                AppConfig.Instance.INI_FileName = before;
                File.Delete(ini);
            }
        }

        [Fact]
        public void LoggerWritesEventsOfEnabledLevelsOnly()
        {
            string dir = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString());
            string log = Path.Combine(dir, "LogFiles", "Test.log");
            using (var writer = new TextLogWriter("CoreTests", log, Path.Combine(dir, "Archive")))
            {
                Logger.StartLogging(writer);
                LevelSettings.Instance.EnableDefaultLevels();
                Logger.Info("shown <1>");
                Logger.Trace("hidden");
                Logger.LevelSettings.EnableAllLevels();
                Logger.SQL("select 1");
                LevelSettings.Instance.LogError = false;
                Logger.Error("hidden too");
                Logger.StopLogging();
                Logger.Info("after stop");
                LevelSettings.Instance.EnableDefaultLevels();
                Assert.Same(writer, LogProvider.Instance.FindLogWriter("CoreTests"));
            }

            var events = XElement.Parse("<logfile>" + File.ReadAllText(log) + "</logfile>").Elements("event").ToList();
            Assert.Equal(new[] { "Info", "SQL" }, events.Select(e => e.Element("level").Value));
            Assert.Equal(new[] { "shown <1>", "select 1" }, events.Select(e => e.Element("message").Value));
            DateTime.Parse(events[0].Element("datetime").Value);
            Directory.Delete(dir, true);
        }
    }
}
