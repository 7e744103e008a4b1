using System.IO;
using GalraNo.Contract.Audit.Common;
using GalraNo.Core.Logging;
using Xunit;

namespace GalraNo.Audit.Client.Tests
{
    public class AuditLogTests
    {
        [Fact]
        public void SystemGeneralAuditEvent_WritesTheEventWithItsContext()
        {
            var path = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "audit.log");
            using (var writer = new TextLogWriter("AuditTest", path, Path.GetDirectoryName(path)))
            {
                Logger.StartLogging(writer);
                LevelSettings.Instance.EnableAllLevels();
                AuditLog.SetContext("ART", "ent1", "prac1", 7, "admin", "station1");

                AuditLog.SystemAudit.SystemGeneralAuditEvent(AuditAction.PrintAuditReport, "admin ran report", new[] { new DataTrail("", "EnterpriseFilter", "", "ent1", "AuditLog") });
                Logger.StopLogging();
            }

            var text = File.ReadAllText(path);
            Assert.Contains("Audit System/PrintAuditReport", text);
            Assert.Contains("enterprise=ent1 practice=prac1 user=7 admin station=station1", text);
            Assert.Contains("(EnterpriseFilter): ent1", text);
        }

        [Fact]
        public void GetCategory_FromTheActionValue()
        {
            Assert.Equal(AuditCategory.Medication, AuditLog.GetCategory(AuditAction.MedicationAppend));
        }

        [Theory]
        [InlineData("PrintAuditReport", "Print Audit Report")]
        [InlineData("HL7Message", "HL7 Message")]
        public void GetHumanReadableAction_SplitsPascalCase(string action, string expected)
        {
            Assert.Equal(expected, AuditLog.GetHumanReadableAction(action));
        }
    }
}
