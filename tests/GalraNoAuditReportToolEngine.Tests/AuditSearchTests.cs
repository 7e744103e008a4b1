using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Model;
using AuditEvent = GalraNo.AuditReportTool.Model.AuditReport.AuditEvent;
using AuditDataTrailItem = GalraNo.AuditReportTool.Model.AuditReport.AuditDataTrailItem;
using GalraNo.AuditReportTool.Model.Requests;
using Xunit;

namespace GalraNo.AuditReportTool.Tests
{
    public class AuditSearchTests : IDisposable
    {
        private static readonly DateTime Day = new DateTime(2024, 3, 10, 12, 0, 0);
        private static readonly Guid PersonA = Guid.NewGuid(), LocationA = Guid.NewGuid(), EncounterA = Guid.NewGuid();
        private readonly Backend m_Backend = new Backend();
        private readonly Guid m_Match = Guid.NewGuid();
        private readonly Dictionary<string, Guid> m_Odd = new Dictionary<string, Guid>();

        public AuditSearchTests()
        {
            var rows = new List<object> { Event(m_Match, e => { }) };
            Odd(rows, "enterprise", e => e.enterprise_id = "E2");
            Odd(rows, "practice", e => e.practice_id = "P2");
            Odd(rows, "user", e => e.created_by = 6);
            Odd(rows, "person", e => e.person_id = Guid.NewGuid());
            Odd(rows, "location", e => e.location_id = Guid.NewGuid());
            Odd(rows, "action", e => e.action_id = 101);
            Odd(rows, "date", e => e.event_timestamp = Day.AddDays(-3));
            Odd(rows, "encounter", e => { });
            rows.AddRange(rows.OfType<EventAuditMasterEntry>().Where(e => e.event_id != m_Odd["encounter"])
                .Select(e => new EventEncounter { event_id = e.event_id, encounter_id = EncounterA }).ToList());
            m_Backend.AddAudit(rows.ToArray());
            m_Backend.AddCore(
                new Enterprise { enterprise_id = "E1", enterprise_name = "North", delete_ind = "N" },
                new Practice { practice_id = "P1", enterprise_id = "E1", practice_name = "Main Street" },
                new UserMasterEntry { user_id = 5, first_name = "Ann", last_name = "Auditor" },
                new LocationMasterEntry { location_id = LocationA, location_name = "Clinic" },
                Backend.Person(PersonA, "Pat", "Patient"));
        }

        private void Odd(List<object> rows, string kind, Action<EventAuditMasterEntry> change)
        {
            m_Odd[kind] = Guid.NewGuid();
            rows.Add(Event(m_Odd[kind], change));
        }

        private static EventAuditMasterEntry Event(Guid id, Action<EventAuditMasterEntry> change)
        {
            var entry = new EventAuditMasterEntry
            {
                event_id = id, category_id = 1, action_id = 100, enterprise_id = "E1", practice_id = "P1", created_by = 5,
                person_id = PersonA, location_id = LocationA, event_timestamp = Day, event_message = "viewed", hash_code = "h-" + id
            };
            change(entry);
            return entry;
        }

        public void Dispose() => m_Backend.Dispose();

        private List<AuditEvent> Search(SearchAuditEvents filter)
        {
            using (var engine = m_Backend.Resolve<IAuditReportsEngine>())
                return engine.GetAuditEvents(filter).Result;
        }

        [Theory]
        [InlineData("enterprise")]
        [InlineData("practice")]
        [InlineData("user")]
        [InlineData("person")]
        [InlineData("location")]
        [InlineData("action")]
        [InlineData("date")]
        [InlineData("encounter")]
        public void EachFilterKindLeavesOutTheEventThatDiffersInIt(string kind)
        {
            var filter = new SearchAuditEvents();
            switch (kind)
            {
                case "enterprise": filter.EnterpriseIds = new List<string> { "E1" }; break;
                case "practice": filter.PracticeIds = new List<string> { "P1" }; break;
                case "user": filter.UserIds = new List<int> { 5 }; break;
                case "person": filter.PersonIds = new List<Guid> { PersonA }; break;
                case "location": filter.LocationIds = new List<Guid?> { LocationA }; break;
                case "action": filter.Actions = new List<int> { 100 }; break;
                case "date": filter.StartDate = Day.AddDays(-1); filter.EndDate = Day.AddDays(1); break;
                case "encounter": filter.EncounterIds = new List<Guid> { EncounterA }; break;
            }

            var found = Search(filter).Select(e => e.Id).ToList();

            Assert.Equal(m_Odd.Count, found.Count);
            Assert.Contains(m_Match, found);
            Assert.DoesNotContain(m_Odd[kind], found);
        }

        [Fact]
        public void RowsCarryNamesAndStoredHashNewestFirstUpToTheLimit()
        {
            var found = Search(new SearchAuditEvents { Actions = new List<int> { 100 }, RestrictReportBy = 2 });

            Assert.Equal(2, found.Count);
            Assert.True(found[0].EventTimestamp >= found[1].EventTimestamp);
            var row = Search(new SearchAuditEvents { PersonIds = new List<Guid> { PersonA }, UserIds = new List<int> { 5 }, EnterpriseIds = new List<string> { "E1" },
                PracticeIds = new List<string> { "P1" }, LocationIds = new List<Guid?> { LocationA }, Actions = new List<int> { 100 },
                StartDate = Day.AddDays(-1), EncounterIds = new List<Guid> { EncounterA } }).Single();
            Assert.Equal(m_Match, row.Id);
            Assert.Equal(new[] { "North", "Main Street", "Ann", "Auditor", "Clinic", "Pat", "Patient", "h-" + m_Match },
                new[] { row.EnterpriseName, row.PracticeName, row.CreatedByUserFirstName, row.CreatedByUserLastName, row.LocationName, row.PersonFirstName, row.PersonLastName, row.HashCode });
        }

        [Fact]
        public void UnknownEncounterGivesNoEvents()
        {
            Assert.Empty(Search(new SearchAuditEvents { EncounterIds = new List<Guid> { Guid.NewGuid() } }));
        }

        [Fact]
        public void DataTrailIsTheEventsOwnRows()
        {
            m_Backend.AddAudit(
                new AuditDataTrailItem { UniqueId = Guid.NewGuid(), EventId = m_Match, Field = "dose", OldValue = "1", NewValue = "2" },
                new AuditDataTrailItem { UniqueId = Guid.NewGuid(), EventId = m_Match, Field = "route", OldValue = "oral", NewValue = "iv" },
                new AuditDataTrailItem { UniqueId = Guid.NewGuid(), EventId = m_Odd["user"], Field = "other" });

            using (var engine = m_Backend.Resolve<IAuditReportsEngine>())
            {
                var trail = engine.GetDataTrail(m_Match).Result;
                Assert.Equal(new[] { "dose", "route" }, trail.Select(t => t.Field).OrderBy(f => f));
                Assert.ThrowsAny<Exception>(() => engine.GetDataTrail(Guid.Empty).Result);
            }
        }
    }
}
