using System;
using System.IO;
using GalraNo.Core.Configuration;
using GalraNo.Shared.Core.Helper;
using Xunit;

namespace GalraNo.Shared.Core.Tests
{
    public class SharedCoreTests
    {
        [Fact]
        public void FeatureFlagIsOnOnlyWhenImplementedAndEnabled()
        {
            string ini = Path.Combine(Path.GetTempPath(), Guid.NewGuid() + ".ini");
            File.WriteAllText(ini, "[Feature Flags]\r\nEnabledOpenXML=Implemented,true\r\nOff=Implemented,false\r\nFresh=New,true\r\nOdd=Sometimes\r\n");
            string before = AppConfig.Instance.INI_FileName;
            try
            {
                AppConfig.Instance.INI_FileName = ini;
                Assert.True(FeatureFlagHelper.CheckFeatureFlagEnabledUsingFactory("EnabledOpenXML"));
                Assert.False(FeatureFlagHelper.CheckFeatureFlagEnabledUsingFactory("Off"));
                Assert.False(FeatureFlagHelper.CheckFeatureFlagEnabledUsingFactory("Fresh"));
                Assert.False(FeatureFlagHelper.CheckFeatureFlagEnabledUsingFactory("Missing"));
                Assert.False(FeatureFlagHelper.CheckFeatureFlagEnabledUsingFactory("Odd"));
                Assert.False(FeatureFlagHelper.CheckFeatureFlagEnabledUsingFactory(null));
            }
            finally
            {
                AppConfig.Instance.INI_FileName = before;
                File.Delete(ini);
            }
        }

        [Theory]
        [InlineData(@"D:\Config", @"D:\Config\ngconfig.ini")]
        [InlineData(@"D:\Config\", @"D:\Config\ngconfig.ini")]
        [InlineData(@"D:\Config\NGConfig.ini", @"D:\Config\NGConfig.ini")]
        public void NgConfigPathGetsTheFileNameAppended(string path, string expected)
        {
            string found = new NgConfigEngine().FindNgConfig(path, out string error);
            Assert.Equal(expected, found);
            Assert.Equal("Unable to locate the NgConfig.ini at: " + expected, error);
        }
    }
}
