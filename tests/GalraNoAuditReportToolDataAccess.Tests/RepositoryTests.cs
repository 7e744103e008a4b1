using System;
using System.Collections.Generic;
using System.Data.SqlClient;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Extensions;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.Dependencies;
using GalraNo.AuditReportTool.Model.Enumerables;
using GalraNo.AuditReportTool.Model.Interfaces;
using GalraNo.AuditReportTool.Model.Options;
using Microsoft.Data.Sqlite;
using Microsoft.EntityFrameworkCore;
using Xunit;

namespace GalraNo.AuditReportTool.DataAccess.Tests
{
    public class RepositoryTests : IDisposable
    {
        private readonly SqliteConnection m_Connection = new SqliteConnection("Data Source=:memory:");

        public RepositoryTests()
        {
            m_Connection.Open();
        }

        public void Dispose()
        {
            m_Connection.Dispose();
        }

        private CoreDbContext Core()
        {
            var context = new CoreDbContext(new DbContextOptionsBuilder<CoreDbContext>().UseSqlite(m_Connection).Options);
            context.Database.EnsureCreated();
            return context;
        }

        [Fact]
        public void AuditEventsAreFilteredByEnterprisePracticeUserActionAndDate()
        {
            var day = new DateTime(2024, 3, 10, 12, 0, 0);
            Guid match = Guid.NewGuid();
            var options = new DbContextOptionsBuilder<AuditReportsDbContext>().UseSqlite(m_Connection).Options;
            using (var context = new AuditReportsDbContext(options))
            {
                context.Database.EnsureCreated();
                context.EventAudits.AddRange(
                    Event(match, "E1", "P1", 5, 100, day),
                    Event(Guid.NewGuid(), "E2", "P1", 5, 100, day),
                    Event(Guid.NewGuid(), "E1", "P2", 5, 100, day),
                    Event(Guid.NewGuid(), "E1", "P1", 6, 100, day),
                    Event(Guid.NewGuid(), "E1", "P1", 5, 101, day),
                    Event(Guid.NewGuid(), "E1", "P1", 5, 100, day.AddDays(-3)));
                context.SaveChanges();
            }

            using (var repository = new AuditReportRepository(new AuditReportsDbContext(options)))
            {
                var found = repository.GetEventAudits()
                    .WithEnterpriseIds(new List<string> { "E1" })
                    .WithPracticeIds(new List<string> { "P1" })
                    .WithUserIds(new List<int> { 5 })
                    .WithActionIds(new List<int> { 100 })
                    .BetweenDates(day.AddDays(-1), day.AddDays(1))
                    .ToList();

                Assert.Equal(match, Assert.Single(found).event_id);
                Assert.Equal(6, repository.GetEventAudits().WithEnterpriseIds(null).Count());
            }
        }

        private static EventAuditMasterEntry Event(Guid id, string enterprise, string practice, int user, int action, DateTime timestamp)
        {
            return new EventAuditMasterEntry
            {
                event_id = id, enterprise_id = enterprise, practice_id = practice, created_by = user,
                action_id = action, event_timestamp = timestamp, person_id = Guid.NewGuid()
            };
        }

        [Fact]
        public void LocationsOfAuditEventsKeepMasterRowsWithoutDefaults()
        {
            Guid withDefaults = Guid.NewGuid(), without = Guid.NewGuid();
            using (var context = Core())
            {
                context.LocationMasterEntries.AddRange(
                    new LocationMasterEntry { location_id = withDefaults, location_name = "Main" },
                    new LocationMasterEntry { location_id = without, location_name = "Annex" });
                context.LocationDefaults.Add(new LocationDefault { location_id = withDefaults, def_lab_id = 3 });
                context.SaveChanges();
            }

            using (var repository = new LocationRepository(Core()))
            {
                var found = repository.GetLocations().WithLocationIds(new List<Guid> { withDefaults, without })
                    .OrderBy(l => l.location_name).ToList();

                Assert.Equal(new[] { "Annex", "Main" }, found.Select(l => l.location_name));
                Assert.Equal(new int?[] { null, 3 }, found.Select(l => l.def_lab_id));
            }
        }

        [Fact]
        public void UserLookupCarriesEveryGroupOfTheUser()
        {
            using (var context = Core())
            {
                context.UserMasterEntries.AddRange(
                    new UserMasterEntry { user_id = 1, first_name = "Ann", last_name = "Lee", delete_ind = "N" },
                    new UserMasterEntry { user_id = 2, first_name = "Bob", last_name = "Ray", delete_ind = "N" },
                    new UserMasterEntry { user_id = 3, first_name = "Cy", last_name = "Doe", delete_ind = "N" });
                context.SecurityGroups.AddRange(
                    new SecurityGroup { group_id = 10, enterprise_id = "E1", practice_id = "P1", group_name = "Front" },
                    new SecurityGroup { group_id = 20, enterprise_id = "E2", practice_id = "P2", group_name = "Back" });
                context.UserGroupXrefs.AddRange(
                    new UserGroupXref { user_id = 1, group_id = 10 },
                    new UserGroupXref { user_id = 1, group_id = 20 },
                    new UserGroupXref { user_id = 2, group_id = 20 });
                context.SaveChanges();
            }

            using (var repository = new UserRepository(Core(), null))
            {
                var rows = repository.GetUserLookup().WithGroupIds(new List<int> { 10 }).ToList();

                var row = Assert.Single(rows);
                Assert.Equal(1, row.user_id);
                Assert.Equal("E1", row.enterprise_id);
                Assert.Equal(new[] { 10, 20 }, row.group_ids.OrderBy(g => g));
                Assert.Equal(new[] { 1, 1, 2 }, repository.GetUserLookup().Select(u => u.user_id).ToList().OrderBy(u => u));
            }
        }

        [Fact]
        public void PracticesOfAUserComeFromItsGroups()
        {
            using (var context = Core())
            {
                context.Practices.AddRange(
                    new Practice { practice_id = "P1", enterprise_id = "E1", practice_name = "North", delete_ind = "N" },
                    new Practice { practice_id = "P2", enterprise_id = "E1", practice_name = "South", delete_ind = "N" },
                    new Practice { practice_id = "P3", enterprise_id = "E2", practice_name = "West", delete_ind = "N" });
                context.PracticeDefaults.Add(new PracticeDefault { practice_id = "P2", def_lab_id = 4 });
                context.PracticeAssociationXrefs.Add(new PracticeAssociationXref { practice_id = "P2", association_id = 9 });
                context.SecurityGroups.AddRange(
                    new SecurityGroup { group_id = 10, enterprise_id = "E1", practice_id = "P2" },
                    new SecurityGroup { group_id = 11, enterprise_id = "E2", practice_id = "P3" });
                context.UserGroupXrefs.AddRange(
                    new UserGroupXref { user_id = 7, group_id = 10 },
                    new UserGroupXref { user_id = 7, group_id = 11 },
                    new UserGroupXref { user_id = 8, group_id = 11 });
                context.SaveChanges();
            }

            using (var repository = new PracticeRepository(Core()))
            {
                var mine = repository.GetUserPractices().WithUserId(7).WithEnterpriseIds(new[] { "E1" }).ToList();
                Assert.Equal("South", Assert.Single(mine).practice_name);

                var all = repository.GetPractices().OrderBy(p => p.practice_id).ToList();
                Assert.Equal(new[] { "P1", "P2", "P3" }, all.Select(p => p.practice_id));
                Assert.Equal(new int?[] { null, 4, null }, all.Select(p => p.def_lab_id));
                Assert.Equal(new[] { 0, 9, 0 }, all.Select(p => p.association_id));
            }
        }

        [Fact]
        public void OptionsAreReadForEveryOptionTypeWithTheParametersTheSqlNames()
        {
            var sqlProvider = new RecordingOptionSqlProvider();
            var deltaProvider = new RecordingDeltaProvider();

            using (var repository = new OptionsRepository(Core(), deltaProvider, sqlProvider))
            {
                Assert.Empty(repository.GetAllOptions("E1", "P1"));
            }

            Assert.Equal(Enum.GetValues(typeof(OptionType)).Cast<OptionType>().OrderBy(t => t), sqlProvider.Requested.OrderBy(t => t));
            Assert.All(deltaProvider.ParameterNames.Where(n => n != null), n => Assert.Contains(n, new[] { "enterprise_id", "practice_id" }));
            Assert.Contains("enterprise_id", deltaProvider.ParameterNames);
            Assert.Contains("practice_id", deltaProvider.ParameterNames);
        }

        private class RecordingOptionSqlProvider : IOptionSqlProvider
        {
            public readonly List<OptionType> Requested = new List<OptionType>();

            public bool IsInitialized => true;

            public void InitializeOptionMapping()
            {
            }

            public OptionSql GetOptionSql(OptionType optionType)
            {
                Requested.Add(optionType);
                return new OptionSql { Query = "load " + optionType, InvalidateQuery = "invalidate " + optionType };
            }
        }

        private class RecordingDeltaProvider : IDataDeltaProvider
        {
            public readonly List<string> ParameterNames = new List<string>();

            public List<T> GetData<T>(string key, bool ignoreCache = false)
            {
                return new List<T>();
            }

            public void RegisterCacheableData(CacheableData cacheableData)
            {
            }

            public Func<SqlCommand> BuildCommand(string query, object parameters = null)
            {
                if (parameters == null)
                    ParameterNames.Add(null);
                else
                    ParameterNames.AddRange(parameters.GetType().GetProperties().Select(p => p.Name));
                return () => new SqlCommand(query);
            }
        }
    }
}
