using System;
using System.IO;
using Xunit;

namespace GalraNo.Epm.Utilities.Tests
{
    public class IniHelperTests
    {
        [Fact]
        public void WrittenValuesAreReadBackAndOtherEntriesKept()
        {
            string ini = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".ini");
            File.WriteAllText(ini, "[LOGON]\r\nLast_Provider=0001\r\n; note\r\n\r\n[ENVIRONMENT]\r\nServerDrive = D:\\ \r\n");
            try
            {
                Assert.True(IniHelper.WriteString("logon", "LAST_PROVIDER", "0002", ini));
                Assert.True(IniHelper.WriteString("LOGON", "Last_Enterprise", "00001", ini));
                Assert.True(IniHelper.WriteString("ICS_SETTINGS", "Contrast", "3", ini));

                Assert.Equal("0002", IniHelper.ReadString("LOGON", "Last_Provider", "", ini));
                Assert.Equal("00001", IniHelper.ReadString("LOGON", "Last_Enterprise", "", ini));
                Assert.Equal("D:\\", IniHelper.ReadString("ENVIRONMENT", "ServerDrive", "C:\\", ini));
                Assert.Equal("3", IniHelper.ReadString("ICS_SETTINGS", "Contrast", "1", ini));
                Assert.Equal("1", IniHelper.ReadString("ICS_SETTINGS", "Brightness", "1", ini));
                Assert.Equal("x", IniHelper.ReadString("LOGON", "Pin_Usage", "x", ini + ".missing"));
                Assert.Contains("; note", File.ReadAllText(ini));
            }
            finally
            {
                File.Delete(ini);
            }
        }
    }
}
