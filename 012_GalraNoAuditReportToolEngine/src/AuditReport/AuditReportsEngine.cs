/*
 * Builds audit report data. GetAuditEvents runs one filtered, newest-first query for top-level
 * audit events, then batch-loads the user, enterprise, practice, location and person rows for the
 * distinct ids those events reference, and joins them in memory into AuditEvent objects. The other
 * public methods each fetch one kind of detail for a single event or record, usually the first
 * matching row from one repository, and copy it onto a detail model; they return null when nothing
 * matches. The PAQ detail takes two calls in order: GetEventPaqDetail returns the EventPaqDetails
 * that GetPaqDetail then consumes. All repositories come in through the constructor, and this
 * engine disposes each one and nulls its field.
 */
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.AuditReportTool.Model.Security;
using GalraNo.AuditReportTool.Model.TimeZones;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.EntityFrameworkCore;
using GalraNo.Contract.Audit.Common;
using GalraNo.AuditReportTool.DataAccess.Extensions;
using GalraNo.Core.Logging;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    /// <summary>
    /// Implements IAuditReportsEngine over the injected repositories and takes ownership of them.
    /// Dispose releases every repository it holds, so whoever creates the engine disposes the
    /// engine rather than the repositories one by one.
    /// </summary>
    public class AuditReportsEngine : IAuditReportsEngine, IDisposable
    {
        /// <summary>
        /// The repository fields are not readonly because Dispose sets each one to null after
        /// disposing it. The null checks there let a second Dispose call skip repositories that
        /// were already released.
        /// </summary>
        private IAllergyRepository m_AllergyRepository;
        private IAuditReportRepository m_AuditReportRepository;
        private IDiagnosisRepository m_DiagnosisRepository;
        private IEnterpriseRepository m_EnterpriseRepository;
        private ILocationRepository m_LocationRepository;
        private IMedicationRepository m_MedicationRepository;
        private ILabOrderRepository m_LabOrderRepository;
        private IPaqRepository m_PaqRepository;
        private IPersonRepository m_PersonRepository;
        private IPracticeRepository m_PracticeRepository;
        private IProcedureRepository m_ProceduresRepository;
        private IProviderRepository m_ProviderRepository;
        private IUserRepository m_UserRepository;
        /// <summary>
        /// Used only to turn each audit event's timezone reference into a display name; unlike the
        /// repositories, this engine does not dispose it.
        /// </summary>
        private readonly IDateTimeProvider m_DateTimeProvider;

        /// <summary>
        /// Stores the injected dependencies as given. The parameter order differs from the field
        /// order, so match by name when adding or reordering a dependency.
        /// </summary>
        public AuditReportsEngine(IAuditReportRepository auditReportRepository, IDiagnosisRepository diagnosisRepository, IAllergyRepository allergyRepository, IMedicationRepository medicationRepository, ILabOrderRepository labOrderRepository, IPaqRepository paqRepository, IProcedureRepository proceduresRepository, IProviderRepository providerRepository, IUserRepository userRepository, IEnterpriseRepository enterpriseRepository, IPracticeRepository practiceRepository, ILocationRepository locationRepository, IPersonRepository personRepository, IDateTimeProvider dateTimeProvider)
        {
            m_AuditReportRepository = auditReportRepository;
            m_AllergyRepository = allergyRepository;
            m_DiagnosisRepository = diagnosisRepository;
            m_MedicationRepository = medicationRepository;
            m_LabOrderRepository = labOrderRepository;
            m_PaqRepository = paqRepository;
            m_ProceduresRepository = proceduresRepository;
            m_ProviderRepository = providerRepository;
            m_UserRepository = userRepository;
            m_EnterpriseRepository = enterpriseRepository;
            m_PracticeRepository = practiceRepository;
            m_LocationRepository = locationRepository;
            m_PersonRepository = personRepository;
            m_DateTimeProvider = dateTimeProvider;
        }

        #region Implementation of IAuditReportEngine
        /// <summary>
        /// Runs the whole search synchronously inside a thread-pool task started by
        /// Task.Factory.StartNew. A failed argument check or query error therefore shows up as a
        /// faulted task when awaited, not at call time. Results come back in descending
        /// event_timestamp order, and there are at most RestrictReportBy of them.
        /// </summary>
        public Task<List<Model.AuditReport.AuditEvent>> GetAuditEvents(SearchAuditEvents filterCriteria)
        {
            return Task.Factory.StartNew(() =>
            {
                Check.Argument.IsNotNull(filterCriteria, "filterCriteria");

                // A StartDate left at its default DateTime.MinValue is replaced with null before
                // BetweenDates receives it. This writes back into the caller's filterCriteria
                // object, so the caller sees the change after the task runs.
                if (filterCriteria.StartDate == DateTime.MinValue)
                    filterCriteria.StartDate = null;

                // Same normalisation for the end of the range; any end date other than MinValue is
                // passed through unchanged.
                if (filterCriteria.EndDate == DateTime.MinValue)
                    filterCriteria.EndDate = null;

                // filter by encounters (if any passed for filtering)
                List<Guid> eventIdsForEncounters = null;
                // Encounter filtering is a pre-query that turns encounter ids into the ids of
                // events linked to them, skipping links whose event_id is Guid.Empty. With no
                // encounter ids supplied, eventIdsForEncounters stays null, and null is what the
                // main query's WithEventIds receives.
                if (filterCriteria.EncounterIds != null && filterCriteria.EncounterIds.Any())
                {
                    // Only event_id is selected from the encounter links, giving a flat id list
                    // for WithEventIds; duplicate event ids are not removed.
                    eventIdsForEncounters = m_AuditReportRepository.GetEventEncounters()
                        .WithEncounterIds(filterCriteria.EncounterIds)
                        .Where(a => a.event_id != Guid.Empty)
                        .Select(a => a.event_id)
                        .ToList();

                    // Encounter ids were given but none maps to an event, so no audit event can
                    // match. Returning an empty list here skips the main query entirely. For
                    // example, EncounterIds = [E1] with no encounter link for E1 yields zero
                    // results without touching the audit table.
                    if (!eventIdsForEncounters.Any())
                    {
                        return new List<Model.AuditReport.AuditEvent>();
                    }
                }

                Logger.Trace("Calling IAuditReportRepository.GetEventAudits()");

                // First we have to do a look up in SQL Server to pull back the basic, top-level report events
                // since the database structure surrounding events and detail is convoluted and is easier to
                // request the detail one piece at a time after retrieving the metadata about the audit event.
                var auditEventMasters = m_AuditReportRepository.GetEventAudits()
                    .WithEnterpriseIds(filterCriteria.EnterpriseIds) // PRIMARY INDEXED FILTER
                    .WithPracticeIds(filterCriteria.PracticeIds) // PRIMARY INDEXED FILTER
                    .WithUserIds(filterCriteria.UserIds) // PRIMARY INDEXED FILTER
                    .WithPersonIds(filterCriteria.PersonIds)
                    .WithLocationIds(filterCriteria.LocationIds)
                    .WithActionIds(filterCriteria.Actions) // PRIMARY INDEXED FILTER
                    .WithEventIds(eventIdsForEncounters) // either null or list
                    .BetweenDates(filterCriteria.StartDate, filterCriteria.EndDate) // PRIMARY INDEXED FILTER
                    .OrderByDescending(a => a.event_timestamp)
                    .Take(filterCriteria.RestrictReportBy)
                    .ToList();


                // Filled in the same newest-first order as auditEventMasters, one entry per event
                // row.
                var auditEvents = new List<Model.AuditReport.AuditEvent>();

                // attempt to gather back related user, site, person, location and process values for each
                // audit event so that we can serialize a strongly-typed AuditEvent object
                var userIdsForEvents = auditEventMasters.Select(a => a.created_by).Distinct().ToList();
                // Ids are gathered as distinct lists so each lookup repository is queried once for
                // the whole result set rather than once per event. Events with a null location_id
                // contribute nothing here, so the location query receives only real ids.
                var locationIdsForEvents = auditEventMasters.Where(x => x.location_id.HasValue).Select(x => x.location_id.Value).Distinct().ToList();
                var practiceIdsForEvents = auditEventMasters.Select(a => a.practice_id).Distinct().ToList();
                var enterpriseIdsForEvents = auditEventMasters.Select(a => a.enterprise_id).Distinct().ToList();
                var personIdsForEvents = auditEventMasters.Select(a => a.person_id).Distinct().ToList();

                
                Logger.Trace($@"Calling IUserRepository.GetUsers()");
                // Each lookup below is a single round trip filtered by an id list; the five
                // queries run one after another on this task's thread.
                var userInformation = m_UserRepository.GetUsers().WithUserIds(userIdsForEvents).ToList();

                Logger.Trace($@"Calling IEnterpriseRepository.GetEnterprises()");
                // Ordering by enterprise_name does not change which record an event gets unless
                // two rows share an enterprise_id. In that case FirstOrDefault below picks the one
                // that sorts first by name.
                var enterpriseInformation = m_EnterpriseRepository.GetEnterprises().WithEnterpriseIds(enterpriseIdsForEvents).OrderBy(x => x.enterprise_name).ToList();

                Logger.Trace($@"Calling IPracticeRepository.GetPractices()");
                var practiceInformation = m_PracticeRepository.GetPractices()
                        .WithPracticeIds(practiceIdsForEvents)
                        .ToList();

                Logger.Trace($@"Calling ILocationRepository.GetLocations()");
                var locationInformation = m_LocationRepository.GetLocations().WithLocationIds(locationIdsForEvents).ToList();

                Logger.Trace($@"Calling IPersonRepository.GetPersons()");
                var personInformation = m_PersonRepository.GetPersons()
                        .WithPersonIds(personIdsForEvents)
                        .ToList();

                // The join happens in memory: each event scans the five lookup lists with
                // FirstOrDefault, so the cost grows with events times lookup rows. For example,
                // 200 events and 200 users means up to 40,000 user comparisons.
                foreach (var eventAudit in auditEventMasters)
                {
                    // A missing lookup row is not an error; the corresponding name fields fall
                    // back to string.Empty rather than null.
                    var userInformationRecord = userInformation.FirstOrDefault(a => a.user_id == eventAudit.created_by);

                    var enterpriseInformationRecord = enterpriseInformation.FirstOrDefault(a => a.enterprise_id == eventAudit.enterprise_id);
                    var practiceInformationRecord = practiceInformation.FirstOrDefault(a => a.practice_id == eventAudit.practice_id);
                    var locationInformationRecord = locationInformation.FirstOrDefault(a => a.location_id == eventAudit.location_id);
                    // The initializer that follows casts category_id, action_id and action_type
                    // straight to enums, so a stored number with no matching member is kept as an
                    // unnamed enum value. A null event_timestamp_timezone becomes 0 through
                    // GetValueOrDefault before it reaches the timezone lookup, while the raw
                    // nullable value is still copied to EventTimestampTimezone.
                    var personInformationRecord = personInformation.FirstOrDefault(a => a.person_id == eventAudit.person_id);


                    // Build the primary audit event
                    var auditEvent = new Model.AuditReport.AuditEvent
                    {
                        Id = eventAudit.event_id,
                        CategoryId = (AuditCategory)eventAudit.category_id,
                        ActionId = (AuditAction)eventAudit.action_id,
                        ActionType = (ActionType?)eventAudit.action_type,
                        SourceProductDescription = eventAudit.source_product_description,
                        StationId = eventAudit.station_id,
                        EventMessage = eventAudit.event_message,
                        EventTimestamp = eventAudit.event_timestamp,
                        Timezone = GetTimeZoneDisplayName(eventAudit.event_timestamp, eventAudit.event_timestamp_timezone.GetValueOrDefault()),
                        EnterpriseName = enterpriseInformationRecord == null ? string.Empty : enterpriseInformationRecord.enterprise_name,
                        PracticeName = practiceInformationRecord == null ? string.Empty : practiceInformationRecord.practice_name,
                        CreatedByUserFirstName = userInformationRecord == null ? string.Empty : userInformationRecord.first_name,
                        CreatedByUserLastName = userInformationRecord == null ? string.Empty : userInformationRecord.last_name,
                        LocationName = locationInformationRecord == null ? string.Empty : locationInformationRecord.location_name,
                        PersonFirstName = personInformationRecord == null ? string.Empty : personInformationRecord.first_name,
                        PersonLastName = personInformationRecord == null ? string.Empty : personInformationRecord.last_name,
                        HashCode = eventAudit.hash_code,
                        LocationId = eventAudit.location_id,
                        ProcessId = eventAudit.process_id,
                        SiteId = eventAudit.site_id,
                        EnterpriseId = eventAudit.enterprise_id,
                        PersonId = eventAudit.person_id,
                        CreatedBy = eventAudit.created_by,
                        EventTimestampTimezone = eventAudit.event_timestamp_timezone,
                        HashVersion = eventAudit.hash_version
                    };


                    // Each event row yields exactly one AuditEvent, so the output count equals the
                    // number of rows the main query returned.
                    auditEvents.Add(auditEvent);
                }


                return auditEvents;
            });
        }
        /// <summary>
        /// Returns the first account row for the event, or null when none exists. A row with no
        /// encounter reports Guid.Empty as EncounterId rather than null. Because the method is
        /// async, an exception from the argument check is delivered through the returned task.
        /// </summary>
        public async Task<AuditAccountDetail> GetAccountDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventAccounts()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var eventAccount = new AuditAccountDetail
            {
                AccountId = result.acct_id,
                EncounterId = result.encounter_id ?? Guid.Empty,
                Id = result.event_id
            };

            return eventAccount;
        }
        /// <summary>
        /// Unlike the event-based detail methods, this takes a record unique id plus practiceId. An
        /// empty uniqueId yields null instead of going through an argument check. The allergy query
        /// runs synchronously inside a thread-pool task.
        /// </summary>
        public Task<AuditAllergyDetail> GetAllergyDetail(Guid uniqueId, string practiceId)
        {
            return Task.Factory.StartNew(() =>
            {
                if (uniqueId == Guid.Empty)
                    return null;
                
                // Only the first row for the practice and unique id is mapped. Onset and resolved
                // dates come back as strings and are converted to nullable DateTime values through
                // DatabaseValueResolver in the mapping below.
                var result = m_AllergyRepository.GetPatientAllergies(practiceId, uniqueId).FirstOrDefault();

                if (result == null)
                    return null;

                // we have a known object, now return it
                var information = new AuditAllergyDetail
                {
                    Id = result.uniq_id,
                    AllergyId = result.allergy_id,
                    Comments = result.allergy_comment,
                    DateOnset = DatabaseValueResolver.StringToNullableDateTime(result.date_onset),
                    DateResolved = DatabaseValueResolver.StringToNullableDateTime(result.date_resolved),
                    AllergyType = result.allergy_type,
                    LocationName = result.location_name,
                    ProviderFirstName = result.provider_first_name,
                    ProviderLastName = result.provider_last_name,
                    Reaction = result.rxn_desc,
                    Timestamp = result.modify_timestamp
                };

                return information;
            });
        }
        /// <summary>
        /// Maps the first application-access row for the event, or returns null when there is none.
        /// </summary>
        public async Task<AuditApplicationAccessDetail> GetApplicationAccessDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventApplicationAccessInstances()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            // WasSuccessful is true only when successful_ind equals "1" after upper-casing; any
            // other value, such as "0" or "Y", gives false.
            var applicationAccess = new AuditApplicationAccessDetail
            {
                AttemptNumber = result.attempt_number,
                InvalidLoginId = result.invalid_login_id,
                InvalidPassword = result.invalid_password,
                InvalidPinId = result.invalid_pin_id,
                WasSuccessful = result.successful_ind.ToUpper() == "1" ? true : false,
                Id = result.event_id
            };

            return applicationAccess;
        }
        /// <summary>
        /// Looks up a diagnosis by record unique id and returns null for Guid.Empty or when nothing
        /// matches. The onset, resolved and diagnosed dates are string columns parsed through
        /// DatabaseValueResolver, so an unparseable or missing value ends up as whatever that
        /// resolver returns.
        /// </summary>
        public async Task<AuditDiagnosisDetail> GetDiagnosisDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
                return null;

            var result = await m_DiagnosisRepository.GetDiagnosesForReportDetail()
                .WithUniqueId(uniqueId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            // update our object with the new values
            var diagnosisInformation = new AuditDiagnosisDetail
            {
                DiagnosisCodeId = result.icd9cm_code_id,
                DateOnset = DatabaseValueResolver.StringToNullableDateTime(result.date_onset_sympt),
                DateResolved = DatabaseValueResolver.StringToNullableDateTime(result.date_resolved),
                DateDiagnosed = DatabaseValueResolver.StringToNullableDateTime(result.date_diagnosed),
                LocationName = result.location_name,
                Notes = result.note,
                ProviderFirstName = result.provider_first_name,
                ProviderLastName = result.provider_last_name,
                Severity = result.severity_desc,
                Status = result.status_desc,
                Id = result.uniq_id.ToString(),
                Timestamp = result.modify_timestamp
            };

            return diagnosisInformation;
        }
        /// <summary>
        /// Returns the first encounter linked to the event. GetAuditEvents reads the same
        /// event-encounter set in the opposite direction, from encounter ids to event ids.
        /// </summary>
        public async Task<AuditEncounterDetail> GetEncounterDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventEncounters()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var encounter = new AuditEncounterDetail
            {
                EncounterId = result.encounter_id,
                Id = result.event_id
            };

            return encounter;
        }

        /// <summary>
        /// Follows the single-row pattern of the other event-based lookups: argument check, first
        /// match by event id, null when absent, then a field copy.
        /// </summary>
        public async Task<AuditIcsDetail> GetIcsDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventIcsSet()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var icsData = new AuditIcsDetail
            {
                DocumentId = result.document_id,
                PageId = result.page_id,
                Id = result.event_id
            };

            return icsData;
        }
        /// <summary>
        /// Copies reason, match type, message type and queue entry of the first holding-tank row
        /// for the event, or returns null when there is none.
        /// </summary>
        public async Task<AuditInterfaceHoldingTankDetail> GetInterfaceHoldingTankDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventInterfaceHoldingTanks()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var interfaceHoldingTank = new AuditInterfaceHoldingTankDetail
            {
                HoldingTankReason = result.holding_tank_reason,
                MatchType = result.match_type,
                MessageType = result.message_type,
                QueueEntryId = result.queue_entry_id,
                Id = result.event_id
            };

            return interfaceHoldingTank;
        }

        /// <summary>
        /// Copies the external identifiers and message of the first interoperability row for the
        /// event; a missing row gives null.
        /// </summary>
        public async Task<AuditInteroperabilityDetail> GetInteroperabilityDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventInteroperabilitySet()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var interoperabilityData = new AuditInteroperabilityDetail
            {
                ExternalEnterpriseId = result.external_enterprise_id,
                ExternalPatientId = result.external_patient_id,
                ExternalPracticeId = result.external_practice_id,
                ExternalSystemId = result.external_system_id,
                ExternalUserId = result.external_user_id,
                CqpmProviderId = result.cqm_provider_id,
                Message = result.message,
                Id = result.event_id,
            };

            return interoperabilityData;
        }

        /// <summary>
        /// Looks up medication detail by record unique id, but first short-circuits some action
        /// types. The health maintenance resolve actions and HS protocol intervention actions
        /// listed below return null without querying, whatever uniqueId holds. For example,
        /// HsProtocolsInterventionDelete with a valid id gives null, while an action not in the
        /// list with the same id returns the medication row if one exists.
        /// </summary>
        public async Task<AuditMedicationDetail> GetMedicationDetail(Guid uniqueId, AuditAction actionId)
        {
            if (uniqueId == Guid.Empty)
                return null;

            switch (actionId)
            {
                case AuditAction.HealthMaintenanceResolveDataElement:
                case AuditAction.HealthMaintenanceResolveExceptionList:
                case AuditAction.HealthMaintenanceResolveTestResultList:
                case AuditAction.HealthMaintenanceResolveVaccinationList:
                case AuditAction.HsProtocolsInterventionDelete:
                case AuditAction.HsProtocolsInterventionDiscontinue:
                case AuditAction.HsProtocolsInterventionModifyMedication:
                    return null;
            }

            // Start and stop dates are string columns converted to nullable DateTime; the
            // remaining fields are copied as stored.
            var result = await m_MedicationRepository.GetMedicationsForReportDetail()
                .WithUniqueId(uniqueId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var information = new AuditMedicationDetail
            {
                BrandName = result.brand_name,
                DateStopped = DatabaseValueResolver.StringToNullableDateTime(result.date_stopped),
                EncounterDescription = result.encounter_description,
                GenericName = result.generic_name,
                LocationName = result.location_name,
                Id = result.uniq_id,
                ProviderDegree = result.provider_degree,
                ProviderFirstName = result.provider_first_name,
                ProviderLastName = result.provider_last_name,
                RxComment = result.rx_comment,
                RxQuantity = result.rx_quantity,
                RxRefills = result.rx_refills,
                RxUnits = result.rx_units,
                SigDescription = result.sig_desc,
                StartDate = DatabaseValueResolver.StringToNullableDateTime(result.start_date)
            };

            return information;

        }
        /// <summary>
        /// Uses the multi-id filter WithOrderIds with a one-element array to find a single order.
        /// The result's Id is taken from the row's order_num, not from the uniqueId argument.
        /// </summary>
        public async Task<AuditOrderDetail> GetOrderDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
                return null;

            var result = await m_LabOrderRepository.GetOrdersForReportDetail()
                .WithOrderIds(new[] { uniqueId })
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var information = new AuditOrderDetail
            {
                Id = result.order_num,
                OrderDescription = result.test_desc,
                PerformingEntity = result.external_system_name,
                LocationName = result.location_name,
                OrderingProviderFirstName = result.ordering_provider_first_name,
                OrderingProviderLastName = result.ordering_provider_last_name,
                UfoNumber = result.ufo_num,
                Status = result.ngn_status
            };

            return information;
        }

        /// <summary>
        /// Returns only the provider id recorded for the event's patient education row, or null
        /// when no row exists.
        /// </summary>
        public async Task<AuditPatientEducationDetail> GetPatientEducationDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventPatientEducationSet()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var data = new AuditPatientEducationDetail
            {
                ProviderId = result.provider_id,
                Id = result.event_id,
            };

            return data;
        }

        /// <summary>
        /// First half of the PAQ lookup. It finds the event's PAQ link row and returns its unique
        /// id and provider id, which the caller passes into GetPaqDetail. Null means the event has
        /// no PAQ row.
        /// </summary>
        public async Task<EventPaqDetails> GetEventPaqDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventPaqSet()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var data = new EventPaqDetails
            {
                EventId = result.event_id,
                UniqueId = result.unique_id,
                ProviderId = result.provider_id
            };

            return data;
        }

        /// <summary>
        /// Second half of the PAQ lookup; it takes the EventPaqDetails produced by
        /// GetEventPaqDetail. A null detail, or one without UniqueId, returns null. The sign-off
        /// history query runs synchronously inside a thread-pool task.
        /// </summary>
        public Task<AuditPaqDetail> GetPaqDetail(Guid eventId, EventPaqDetails eventPaqDetail)
        {
            return Task.Factory.StartNew(() =>
            {
                Check.Argument.IsNotEmpty(eventId, "eventId");

                if (eventPaqDetail is null || !eventPaqDetail.UniqueId.HasValue) return null;

                var result = m_PaqRepository.GetPaqSignoffHistoriesForAudit()
                    .WithUniqueId(eventPaqDetail.UniqueId.Value)
                    .FirstOrDefault();

                // When no sign-off history matches, a placeholder DTO carrying only the unique id
                // is built and given the provider's name from the event's ProviderId. Item type,
                // name, sign-off description and timestamp keep the DTO's defaults. For example,
                // UniqueId U with no history and ProviderId P that resolves to a provider yields a
                // detail with Id U and only that provider's names.
                if (result == null)
                {
                    result = new PaqSignoffHistoryDto { unique_id = eventPaqDetail.UniqueId.Value };
                    var providerInformation = m_ProviderRepository.GetProviderDetails(eventPaqDetail.ProviderId)
                        .Select(x => new { x.first_name, x.last_name })
                        .FirstOrDefault();

                    // If the provider lookup also finds nothing, the placeholder's name fields are
                    // left unset.
                    if (providerInformation != null)
                    {
                        result.provider_first_name = providerInformation.first_name;
                        result.provider_last_name = providerInformation.last_name;
                    }
                }

                // ProviderId always comes from the event's PAQ link, even when a history row
                // supplied the provider names.
                var paqAudit = new AuditPaqDetail
                {
                    Id = result.unique_id,
                    Type = result.item_type,
                    ItemName = result.item_name,
                    ProviderFirstName = result.provider_first_name,
                    ProviderLastName = result.provider_last_name,
                    SignoffDescription = result.signoff_desc,
                    Timestamp = result.modify_timestamp,
                    ProviderId = eventPaqDetail.ProviderId
                };

                return paqAudit;
            });
        }

        /// <summary>
        /// Looks up a procedure by unique id and copies its twelve diagnosis code slots, four
        /// modifier slots, service details, amount and units. Only service_date needs
        /// string-to-date conversion.
        /// </summary>
        public async Task<AuditProcedureDetail> GetProcedureDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
                return null;

            var result = await m_ProceduresRepository.GetProceduresForReportDetail()
                .WithUniqueId(uniqueId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            // update our object with the new values
            var information = new AuditProcedureDetail
            {
                DiagnosisCodeId1 = result.diagnosis_code_id_1,
                DiagnosisCodeId2 = result.diagnosis_code_id_2,
                DiagnosisCodeId3 = result.diagnosis_code_id_3,
                DiagnosisCodeId4 = result.diagnosis_code_id_4,
                DiagnosisCodeId5 = result.diagnosis_code_id_5,
                DiagnosisCodeId6 = result.diagnosis_code_id_6,
                DiagnosisCodeId7 = result.diagnosis_code_id_7,
                DiagnosisCodeId8 = result.diagnosis_code_id_8,
                DiagnosisCodeId9 = result.diagnosis_code_id_9,
                DiagnosisCodeId10 = result.diagnosis_code_id_10,
                DiagnosisCodeId11 = result.diagnosis_code_id_11,
                DiagnosisCodeId12 = result.diagnosis_code_id_12,
                LocationName = result.location_name,
                ModifierId1 = result.modifier_id_1,
                ModifierId2 = result.modifier_id_2,
                ModifierId3 = result.modifier_id_3,
                ModifierId4 = result.modifier_id_4,
                Notes = result.note,
                PlaceOfService = result.place_of_service,
                ProviderFirstName = result.provider_first_name,
                ProviderLastName = result.provider_last_name,
                ServiceDate = DatabaseValueResolver.StringToNullableDateTime(result.service_date),
                ServiceItemDesc = result.service_item_desc,
                Id = result.uniq_id,
                Timestamp = result.modify_timestamp,
                Amount = result.amount,
                Units = result.units
            };

            return information;
        }

        /// <summary>
        /// Copies the agent name and type of the first matching row for the event, or returns null
        /// when there is none.
        /// </summary>
        public async Task<AuditRosettaDetail> GetRosettaDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventRosettas()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var auditRosetta = new AuditRosettaDetail
            {
                AgentName = result.agent_name,
                AgentType = result.agent_type,
                Id = result.event_id
            };

            return auditRosetta;

        }

        /// <summary>
        /// Copies the template, encounter, group, sequence and practice identifiers of the first
        /// template row for the event.
        /// </summary>
        public async Task<AuditTemplateDetail> GetTemplateDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventTemplates()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var auditTemplate = new AuditTemplateDetail
            {
                CaseId = result.case_id,
                EncounterId = result.encounter_id,
                ExtendedPopupId = result.extended_popup_id,
                GroupEncounterId = result.group_encounter_id,
                GroupId = result.group_id,
                Id = result.event_id,
                TemplateId = result.template_id,
                SequenceId = result.sequence_id,
                PracticeId = result.practice_id
            };

            return auditTemplate;

        }

        /// <summary>
        /// allowed_ind is a string column turned into a nullable boolean, so IsAllowed can be true,
        /// false or null depending on how DatabaseValueResolver reads the stored value.
        /// </summary>
        public async Task<AuditSecurityDetail> GetSecurityDetail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var result = await m_AuditReportRepository.GetEventSecurityTrail()
                .WithEventId(eventId)
                .FirstOrDefaultAsync();

            if (result == null)
                return null;

            var securityDetail = new AuditSecurityDetail
            {
                GroupId = result.group_id,
                Id = result.event_id,
                IsAllowed = DatabaseValueResolver.StringToNullableBoolean(result.allowed_ind),
                ItemType = result.item_type,
                PermPos = result.perm_pos,
                PermissionType = result.permission_type,
            };

            return securityDetail;
        }

        /// <summary>
        /// Unlike the other event lookups, this returns every data-trail row for the event, already
        /// shaped as AuditDataTrailItem by the repository query. It gives an empty list rather than
        /// null when there are none.
        /// </summary>
        public async Task<List<AuditDataTrailItem>> GetDataTrail(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportRepository.GetEventDataTrail()
                .WithEventId(eventId)
                .ToListAsync();
        }

        /// <summary>
        /// Not async: if the argument check throws, it does so at call time on the caller's thread,
        /// and the returned task comes straight from EF Core. With no chart summary row,
        /// FirstOrDefaultAsync yields default(Guid), so callers see Guid.Empty rather than null.
        /// </summary>
        public Task<Guid> GetUniqueIdFromChartSummary(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            return m_AuditReportRepository.GetEventChartSummaries()
                .WithEventId(eventId)
                .Select(x => x.unique_id)
                .FirstOrDefaultAsync();
        }
        #endregion


        #region Private methods
        /// <summary>
        /// Delegates to the date-time provider and keeps only the zone display name from its out
        /// parameters. The adjusted timestamp is discarded, so AuditEvent.EventTimestamp stays as
        /// stored.
        /// </summary>
        private string GetTimeZoneDisplayName(DateTime eventTimestamp, int timeZoneReferenceId)
        {
            m_DateTimeProvider.GetTimeZoneAdjustedDateTime(eventTimestamp, timeZoneReferenceId, out _, out var zone);

            return zone;
        }

        /// <summary>
        /// Reads the action id of a single event synchronously and throws a plain Exception naming
        /// the event id when the event does not exist. The public detail methods, by contrast,
        /// return null for missing rows.
        /// </summary>
        private AuditAction GetAuditActionId(Guid eventId)
        {
            Check.Argument.IsNotEmpty(eventId, "eventId");

            var eventAudit = m_AuditReportRepository.GetEventAudits()
                .WithEventId(eventId)
                .FirstOrDefault();

            if (eventAudit == null)
            {
                throw new Exception($"Could not retrieve audit action for event with id {eventId}");
            }

            return (AuditAction)eventAudit.action_id;
        }
        #endregion

        #region IDisposable Members

        // This code added to correctly implement the disposable pattern.
        [System.Diagnostics.CodeAnalysis.ExcludeFromCodeCoverage]
        public void Dispose()
        {
            // Releases the repositories, then suppresses finalization. Because each field is
            // nulled, a second Dispose call is harmless, but any engine method called afterwards
            // reaches a null repository.
            Dispose(true);

            GC.SuppressFinalize(this);

        }
        // The disposing parameter should only be true if it is called by a call to dispose
        [System.Diagnostics.CodeAnalysis.ExcludeFromCodeCoverage]
        protected virtual void Dispose(bool disposing)
        {
            // Only the disposing path does work; the false branch follows the standard dispose
            // pattern, and this class declares no finalizer.
            if (!disposing)
            {
                return;
            }

            // Each repository is disposed and then nulled in turn. If one repository's Dispose
            // throws, the ones after it in this sequence are not disposed or nulled.
            if (m_AuditReportRepository != null)
            {
                m_AuditReportRepository.Dispose();
                m_AuditReportRepository = null;
            }
            if (m_DiagnosisRepository != null)
            {
                m_DiagnosisRepository.Dispose();
                m_DiagnosisRepository = null;
            }
            if (m_AllergyRepository != null)
            {
                m_AllergyRepository.Dispose();
                m_AllergyRepository = null;
            }
            if (m_MedicationRepository != null)
            {
                m_MedicationRepository.Dispose();
                m_MedicationRepository = null;
            }
            if (m_LabOrderRepository != null)
            {
                m_LabOrderRepository.Dispose();
                m_LabOrderRepository = null;
            }
            if (m_PaqRepository != null)
            {
                m_PaqRepository.Dispose();
                m_PaqRepository = null;
            }
            if (m_ProceduresRepository != null)
            {
                m_ProceduresRepository.Dispose();
                m_ProceduresRepository = null;
            }
            if (m_ProviderRepository != null)
            {
                m_ProviderRepository.Dispose();
                m_ProviderRepository = null;
            }
            if (m_UserRepository != null)
            {
                m_UserRepository.Dispose();
                m_UserRepository = null;
            }
            if (m_EnterpriseRepository != null)
            {
                m_EnterpriseRepository.Dispose();
                m_EnterpriseRepository = null;
            }
            if (m_PracticeRepository != null)
            {
                m_PracticeRepository.Dispose();
                m_PracticeRepository = null;
            }
            if (m_LocationRepository != null)
            {
                m_LocationRepository.Dispose();
                m_LocationRepository = null;
            }
            if (m_PersonRepository != null)
            {
                m_PersonRepository.Dispose();
                m_PersonRepository = null;
            }
        }

        #endregion
    }
}
