/*
 * Builds composable filters for audit report queries. Each method adds a Where clause to an
 * IQueryable and returns it, so callers can chain them, and nothing runs until the query is
 * enumerated. The list filters on EventAuditMasterEntry treat a null or empty list as no filter
 * and return the query unchanged. The AuditDataTrailItem list filter instead turns null into an
 * empty list, so it matches no rows. BetweenDates applies each bound only when it has a value, and
 * the WithEventId overloads give every event detail type the same exact match on its event id.
 */
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.AuditReport;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class AuditReportExtensions
    {
        /// <summary>
        /// Keeps master entries whose enterprise_id is in the list. Chained with the other filters,
        /// each call narrows the result further, so the conditions combine as AND.
        /// </summary>
        public static IQueryable<EventAuditMasterEntry> WithEnterpriseIds(this IQueryable<EventAuditMasterEntry> query,  List<string> enterpriseIds)
        {
            // A null or empty list means no restriction, so the query comes back unchanged and
            // keeps every enterprise rather than matching none.
            if (enterpriseIds == null || enterpriseIds.Count == 0)
            {
                return query;
            }
            return query.Where(a => enterpriseIds.Contains(a.enterprise_id));
        }

        public static IQueryable<EventAuditMasterEntry> WithPracticeIds(this IQueryable<EventAuditMasterEntry> query, List<string> practiceIds)
        {
            if (practiceIds == null || practiceIds.Count == 0)
            {
                return query;
            }
            return query.Where(a => practiceIds.Contains(a.practice_id));
        }

        /// <summary>
        /// Matches the integer ids against created_by, so this filters by the entry's creator; a
        /// null or empty list again adds no clause.
        /// </summary>
        public static IQueryable<EventAuditMasterEntry> WithUserIds(this IQueryable<EventAuditMasterEntry> query, List<int> userIds)
        {
            if (userIds == null || userIds.Count == 0)
            {
                return query;
            }
           return query.Where(a => userIds.Contains(a.created_by));
        }

        public static IQueryable<EventAuditMasterEntry> WithLocationIds(this IQueryable<EventAuditMasterEntry> query, List<Guid?> locationIds)
        {
            if(locationIds == null || locationIds.Count == 0)
            {
                return query;
            }
            return query.Where(a => locationIds.Contains(a.location_id));
        }

        /// <summary>
        /// action_id is matched as an int, with the same null-or-empty passthrough as the other
        /// list filters.
        /// </summary>
        public static IQueryable<EventAuditMasterEntry> WithActionIds(this IQueryable<EventAuditMasterEntry> query,List<int> actionIds)
        {
            if (actionIds == null || actionIds.Count == 0)
            {
                return query;
            }
            return query.Where(a => actionIds.Contains(a.action_id));
        }

        /// <summary>
        /// Both bounds are inclusive and independent. With only a start, entries from that moment
        /// on are kept, and with neither bound the query is returned as is. A start later than the
        /// end leaves no rows.
        /// </summary>
        public static IQueryable<EventAuditMasterEntry> BetweenDates(this IQueryable<EventAuditMasterEntry> query, DateTime? startDateRange, DateTime? endDateRange)
        {
            if (startDateRange.HasValue)
            {
                // Reassigning query lets the end-bound Where stack onto this one, so both bounds
                // apply together.
                query = query.Where(x=>x.event_timestamp >= startDateRange);
            }

            if (endDateRange.HasValue)
            {
                query =  query.Where(a => a.event_timestamp <= endDateRange);
            }
            return query;
        }

        public static IQueryable<EventAuditMasterEntry> WithPersonIds(this IQueryable<EventAuditMasterEntry> query,List<Guid> personIds)
        {
            if (personIds == null || personIds.Count == 0)
            {
                return query;
            }
            return query.Where(a => personIds.Contains(a.person_id));
        }

        public static IQueryable<EventAuditMasterEntry> WithEventIds(this IQueryable<EventAuditMasterEntry> query, List<Guid> events)
        {
            if(events == null || events.Count == 0)
            {
                return query;
            }

            return query.Where(a => events.Contains(a.event_id));
        }

        /// <summary>
        /// Unlike WithEventIds, this has no empty-value check: the single Guid is always compared.
        /// </summary>
        public static IQueryable<EventAuditMasterEntry> WithEventId(this IQueryable<EventAuditMasterEntry> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }
        #region Extentions with Event ID
        /// <summary>
        /// Each event detail type gets its own overload with the same name. The compiler picks one
        /// from the query's element type, so the call looks the same for every type.
        /// </summary>
        public static IQueryable<EventAccount> WithEventId(this IQueryable<EventAccount> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }
        public static IQueryable<EventApplicationAccess> WithEventId(this IQueryable<EventApplicationAccess> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }
        public static IQueryable<EventChartSummary> WithEventId(this IQueryable<EventChartSummary> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }

        public static IQueryable<EventEncounter> WithEventId(this IQueryable<EventEncounter> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }
        /// <summary>
        /// A null or empty list keeps all encounters, matching the master-entry list filters.
        /// </summary>
        public static IQueryable<EventEncounter> WithEncounterIds(this IQueryable<EventEncounter> query, List<Guid> encounterIds)
        {
            if(encounterIds == null || encounterIds.Count == 0)
            {
                return query;
            }
            return query.Where(a => encounterIds.Contains(a.encounter_id));
        }

        public static IQueryable<EventIcs> WithEventId(this IQueryable<EventIcs> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }
        public static IQueryable<EventInterfaceHoldingTank> WithEventId(this IQueryable<EventInterfaceHoldingTank> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }
        public static IQueryable<EventInteroperability> WithEventId(this IQueryable<EventInteroperability> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }
        public static IQueryable<EventPaq> WithEventId(this IQueryable<EventPaq> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }
        public static IQueryable<EventPatientEducation> WithEventId(this IQueryable<EventPatientEducation> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }

        public static IQueryable<EventRosetta> WithEventId(this IQueryable<EventRosetta> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }
        #region Event Security Item

        public static IQueryable<EventSecurityItem> WithEventId(this IQueryable<EventSecurityItem> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }

        #endregion

        #region Event Template

        public static IQueryable<EventTemplate> WithEventId(this IQueryable<EventTemplate> query, Guid eventId)
        {
            return query.Where(a => a.event_id == eventId);
        }

        #endregion

        #region Audit Data Trail

        /// <summary>
        /// This type exposes EventId rather than event_id, so its lambda differs from the other
        /// overloads.
        /// </summary>
        public static IQueryable<AuditDataTrailItem> WithEventId(this IQueryable<AuditDataTrailItem> query, Guid eventId)
        {
            return query.Where(a => a.EventId == eventId);
        }

        public static IQueryable<AuditDataTrailItem> WithEventIds(this IQueryable<AuditDataTrailItem> query, List<Guid> events)
        {
            // Null becomes an empty list, so Contains is false for every row and the query yields
            // nothing. This is the opposite of the master-entry WithEventIds, where an empty list
            // returns everything.
            if(events == null)
            {
                events = new List<Guid>();
            }
            return query.Where(a => events.Contains(a.EventId));
        }
        #endregion
        #endregion
    }
}
