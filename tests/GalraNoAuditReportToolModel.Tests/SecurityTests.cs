using System;
using System.Collections.Generic;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Context;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Security;
using Xunit;

namespace GalraNo.AuditReportTool.Model.Tests
{
    public class SecurityTests
    {
        private static string Token(int index, char level)
        {
            var token = new string(PermissionConstants.NO_PERMISSION_TOKEN, PermissionConstants.TOKEN_STRING_SIZE).ToCharArray();
            token[index] = level;
            return new string(token);
        }

        private static IUserPermissions Translate(char viewDataLevel)
        {
            var translator = new PermissionTranslator();
            translator.Register();
            // ViewData is position 802: token sequence 4, character 52.
            return translator.TranslatePermissions(
                seq => new[] { seq == 4 ? Token(52, viewDataLevel) : Token(0, '@') },
                filter => new Dictionary<PermissionCategory, HashSet<int>> { { PermissionCategory.System, new HashSet<int> { 802, 413 } } });
        }

        [Fact]
        public void TranslatePermissions_ReadsLevelsOfLoadedPositionsOnly()
        {
            var permissions = Translate('_');

            Assert.Equal(AccessLevel.All, permissions[SecurityLevels.AdvancedAuditReports.ViewData]);
            Assert.Equal(AccessLevel.None, permissions[SecurityLevels.System.AllowApiAccess]);
            Assert.True(permissions.Contains(SecurityLevels.System.AllowApiAccess));
            Assert.False(permissions.Contains(SecurityLevels.Person.Lookup));
        }

        [Theory]
        [InlineData("s", 413, 2)]
        [InlineData("D", 300, 6)]
        public void GetSequenceNumber_ByCategoryAndPosition(string type, int position, int expected)
        {
            Assert.Equal(expected, new PermissionTranslator().GetSequenceNumber(type, position));
        }

        [Theory]
        [InlineData("X")]
        [InlineData(null)]
        public void GetSequenceNumber_UnknownTypeThrows(string type)
        {
            Assert.Throws<NotSupportedException>(() => new PermissionTranslator().GetSequenceNumber(type, 1));
        }

        [Theory]
        [InlineData("D", PermissionCategory.Document)]
        [InlineData("T", PermissionCategory.Template)]
        [InlineData("System", PermissionCategory.System)]
        [InlineData("X", null)]
        public void SecurityItemType_MapsToItsCategory(string type, PermissionCategory? expected)
        {
            Assert.Equal(expected, DatabaseValueResolver.DatabaseValueToEnum<PermissionCategory, string>(type));
        }

        [Fact]
        public void TranslateTokens_OrsTheLevelsOfAllTokens()
        {
            Assert.Equal(AccessLevel.Read | AccessLevel.Write, new PermissionTranslator().TranslateTokens(253, new[] { "@@@A", "@@@D" }));
        }

        [Theory]
        [InlineData('_', false, true)]
        [InlineData('O', false, false)]
        [InlineData('@', true, true)]
        public void HasOperationRights_NeedsAllLevelsUnlessServiceAccount(char level, bool service, bool expected)
        {
            var user = new ApiUser { AccessRights = Translate(level) };
            if (service) user.ConvertToServiceUser();

            Assert.Equal(expected, new SecurityProvider(new RequestContext()).HasOperationRights(SecurityLevels.AdvancedAuditReports.ViewData, user));
        }

        [Fact]
        public void AccessAndOperationChecks_RejectTheOtherKindOfPermission()
        {
            var provider = new SecurityProvider(new RequestContext { AuthContext = new ApiUser { AccessRights = Translate('_') } });

            Assert.Throws<ArgumentException>(() => provider.HasAccessRights(SecurityLevels.AdvancedAuditReports.ViewData, AccessLevel.Read));
            Assert.Throws<ArgumentException>(() => provider.HasOperationRights(SecurityLevels.Patient.Allergies, new ApiUser()));
            Assert.Throws<UnauthorizedAccessException>(() => provider.AuthorizeUserOperation(SecurityLevels.AdvancedAuditReports.ViewData, "denied", new ApiUser { AccessRights = Translate('A') }));
        }

        private class Rights : IUserPermissions
        {
            public AccessLevel Level;
            public AccessLevel this[SecurityLevels.Permission component] => Level;
            public bool Contains(SecurityLevels.Permission component) => true;
        }

        [Theory]
        [InlineData(AccessLevel.Read, AccessLevel.Read | AccessLevel.Print, false)]
        [InlineData(AccessLevel.All, AccessLevel.Read | AccessLevel.Print, true)]
        public void HasAccessRights_NeedsEveryRequestedLevel(AccessLevel held, AccessLevel asked, bool expected)
        {
            var provider = new SecurityProvider(new RequestContext { AuthContext = new ApiUser { AccessRights = new Rights { Level = held } } });

            Assert.Equal(expected, provider.HasAccessRights(SecurityLevels.Patient.Allergies, asked));
        }

        [Theory]
        [InlineData(AccessLevel.Read, true)]
        [InlineData(AccessLevel.Delete, false)]
        public void HasAccessRights_AnyOfSeveralLevels(AccessLevel held, bool expected)
        {
            var provider = new SecurityProvider(new RequestContext { AuthContext = new ApiUser { AccessRights = new Rights { Level = held } } });

            Assert.Equal(expected, provider.HasAccessRights(SecurityLevels.Patient.Allergies, new[] { AccessLevel.Read, AccessLevel.Print }));
        }
    }
}
