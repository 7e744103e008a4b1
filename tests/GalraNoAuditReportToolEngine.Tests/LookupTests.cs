using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Option;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Options;
using GalraNo.AuditReportTool.Model.Requests;
using Xunit;

namespace GalraNo.AuditReportTool.Tests
{
    public class LookupTests : IDisposable
    {
        private static readonly Guid A = Guid.NewGuid(), B = Guid.NewGuid();
        private static readonly ApiUser User = new ApiUser { Id = 5, EnterpriseId = "E1", PracticeId = "P1", PrivacyLevel = 1 };
        private readonly Backend m_Backend = new Backend();

        public LookupTests()
        {
            var a = Backend.Person(A, "Anna", "Parker");
            a.person_nbr = "1001"; a.other_id_number = "OX7"; a.ssn = "123456789"; a.home_phone = "5551234567";
            var b = Backend.Person(B, "Bert", "Palmer");
            b.person_nbr = "1002"; b.other_id_number = "OX8"; b.ssn = "987654321"; b.cell_phone = "5559999999";
            m_Backend.AddCore(a, b,
                new Patient { person_id = A, enterprise_id = "E1", practice_id = "P1", med_rec_nbr = "000123" },
                new Patient { person_id = B, enterprise_id = "E1", practice_id = "P1", med_rec_nbr = "000456" },
                new SecurityGroup { group_id = 10, enterprise_id = "E1", practice_id = "P1" },
                new SecurityGroup { group_id = 11, enterprise_id = "E2", practice_id = "P2" },
                new UserMasterEntry { user_id = 1, first_name = "Ann", last_name = "Adams", delete_ind = "N" },
                new UserMasterEntry { user_id = 2, first_name = "Abe", last_name = "Adler", delete_ind = "Y" },
                new UserMasterEntry { user_id = 3, first_name = "Cy", last_name = "Cole", delete_ind = "N" },
                new UserGroupXref { user_id = 1, group_id = 10 }, new UserGroupXref { user_id = 1, group_id = 11 },
                new UserGroupXref { user_id = 2, group_id = 10 }, new UserGroupXref { user_id = 3, group_id = 11 });
        }

        public void Dispose() => m_Backend.Dispose();

        private List<Guid> Persons(PersonLookupRequest request, string shareType = null)
        {
            using (var engine = m_Backend.Resolve<IPersonEngine>())
                return engine.GetPersonLookup(User, request, false, shareType, 0, false).Result.Select(p => p.Id).ToList();
        }

        [Theory]
        [InlineData(QuickSearch.PersonNumber, " 1001 ", true)]
        [InlineData(QuickSearch.MedicalRecordNumber, "123", true)]
        [InlineData(QuickSearch.OtherIdNumber, "OX8", false)]
        [InlineData(QuickSearch.SocialSecurityNumber, "123-45", true)]
        [InlineData(QuickSearch.PhoneNumber, "5559999999", false)]
        public void QuickSearchFindsByTheChosenNumber(QuickSearch kind, string input, bool isA)
        {
            Assert.Equal(isA ? A : B, Assert.Single(Persons(new PersonLookupRequest { QuickSearchId = kind, QuickSearchInput = input, LastName = "Nobody" })));
        }

        [Fact]
        public void NameSearchHonoursPrivacyAndExclusion()
        {
            Assert.Equal(new[] { B, A }, Persons(new PersonLookupRequest { Name = "P" }));
            m_Backend.AddCore(new UserPersonFilter { user_id = 5, enterprise_id = "E1", practice_id = "P1", person_id = B, excl_ind = "Y" });
            Assert.Equal(new[] { A }, Persons(new PersonLookupRequest { Name = "P" }, "E"));
            using (var context = m_Backend.Core())
            {
                context.Patients.Single(p => p.person_id == A).privacy_level = 2;
                context.SaveChanges();
            }
            Assert.Equal(new[] { B }, Persons(new PersonLookupRequest { LastName = "Pa", FirstName = "B" }));
        }

        [Fact]
        public void InvalidSearchesAreRefused()
        {
            var both = Assert.ThrowsAny<Exception>(() => Persons(new PersonLookupRequest { Name = "P", FirstName = "A" }));
            Assert.IsType<InvalidOperationException>(both.InnerException);
            var unknown = Assert.ThrowsAny<Exception>(() => Persons(new PersonLookupRequest { QuickSearchId = (QuickSearch)9, QuickSearchInput = "1" }));
            Assert.IsType<InvalidOperationException>(unknown.InnerException);
        }

        [Theory]
        [InlineData(false, new[] { 1, 3 })]
        [InlineData(true, new[] { 1, 2, 3 })]
        public void UserLookupTakesEnterprisesAndPracticesFromGroups(bool includeDeleted, int[] expected)
        {
            using (var engine = m_Backend.Resolve<IUserEngine>())
            {
                var users = engine.GetUserLookup(new UserLookupRequest { IncludeDeletedUsers = includeDeleted }).Result;
                Assert.Equal(expected, users.Select(u => u.UserId).OrderBy(i => i));
                var ann = users.Single(u => u.UserId == 1);
                Assert.Equal(new[] { "E1", "E2" }, ann.EnterpriseIds.OrderBy(e => e));
                Assert.Equal(new[] { "P1", "P2" }, ann.PracticeIds.OrderBy(p => p));
                Assert.Equal(new[] { 1 }, engine.GetUserLookup(new UserLookupRequest { LastName = "Ad", EnterpriseIds = new List<string> { "E2" } }).Result.Select(u => u.UserId));
            }
        }

        [Fact]
        public void OptionSetIsFilledWithTheUsersOwnValueFirst()
        {
            OptionRows.Serve(m_Backend.Container,
                new Option { Name = "enterprise_chart_ind", Value = "Y" },
                new Option { Name = "patient_share_type", Value = "B" },
                new Option { Name = "scoping_level", Value = "2" },
                new Option { Name = "scoping_level", Value = "1", UserId = 5 },
                new Option { Name = "Add_to_Inclusion_List_from_Patient_Lookup", Value = "1", UserId = 6 });

            var factory = m_Backend.Resolve<IOptionsFactory<PersonManagerOptionSet>>();
            factory.loggedInUser = User;
            var options = factory.Instance;

            Assert.Equal(new object[] { true, "B", 1, false },
                new object[] { options.enterprise_chart_ind, options.patient_share_type, options.scoping_level, options.Add_to_Inclusion_List_from_Patient_Lookup });
        }
    }
}
