/*
 * Runs audit searches against a remote query service and turns the results into display records.
 * GetQueryId builds a GET URL from search filters and returns the raw response body.
 * GetAuditEventsByQueryId takes a query id and hands it to GetAuditRecords. GetAuditRecords polls
 * GetQueryExecutionStatus once a second until the status is SUCCEEDED, downloads the file at
 * DataFileUrl and parses it as CSV. Each parsed row is enriched with names from the user,
 * enterprise, practice, location and person repositories, and its JSON payload becomes data-trail
 * entries. Detail lookups go to a CommonReports built from the same repository instances, and
 * Dispose releases them all.
 */
namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    #region

    using Model.Common;
    using Model.Requests;
    using Model.TimeZones;
    using Model.AuditReport;
    using Model.Dto;
    using Contract.Engine;
    using DataAccess.Extensions;
    using DataAccess.Repositories;
    using System;
    using System.Collections.Generic;
    using System.IO;
    using System.Linq;
    using System.Net;
    using System.Text;
    using System.Threading;
    using System.Threading.Tasks;
    using CsvHelper;
    using CsvHelper.Configuration;
    using System.Globalization;
    using Newtonsoft.Json;
    using Core.Logging;
    using Audit.Cas.Authentication.Models;
    using System.Diagnostics.CodeAnalysis;
    using AuditAction = global::GalraNo.Contract.Audit.Common.AuditAction;
    using DataTrail = global::GalraNo.Contract.Audit.Common.DataTrail;

    #endregion

    /// <summary>
    /// Owns every repository passed to its constructor and disposes them in Dispose(bool). Because
    /// CommonReports receives the same instances, disposing the engine also disposes the
    /// repositories that CommonReports uses.
    /// </summary>
    public class CasAuditReportsEngine : ICasAuditReportsEngine
    {
        /// <summary>
        /// The repository fields are not readonly because Dispose(bool) sets each one to null after
        /// disposing it. A second Dispose call therefore skips them.
        /// </summary>
        private IUserRepository m_UserRepository;
        private IEnterpriseRepository m_EnterpriseRepository;
        private IPracticeRepository m_PracticeRepository;
        private ILocationRepository m_LocationRepository;
        private IPersonRepository m_PersonRepository;
        /// <summary>
        /// Used only to turn an event's timezone reference id into a display name. Dispose does not
        /// touch it.
        /// </summary>
        private readonly IDateTimeProvider m_DateTimeProvider;
        private IAllergyRepository m_AllergyRepository;
        private IDiagnosisRepository m_DiagnosisRepository;
        private IProcedureRepository m_ProceduresRepository;
        private ILabOrderRepository m_LabOrderRepository;
        private IMedicationRepository m_MedicationRepository;
        private IPaqRepository m_PaqRepository;
        private IProviderRepository m_ProviderRepository;
        /// <summary>
        /// Serves the Get...Detail methods and shares the seven detail repositories below with this
        /// class.
        /// </summary>
        private CommonReports commonReport;
        #region Constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="CasAuditReportsEngine" /> class.
        /// </summary>
        /// <param name="userRepository">The user repository.</param>
        /// <param name="enterpriseRepository">The enterprise repository.</param>
        /// <param name="practiceRepository">The practice repository.</param>
        /// <param name="locationRepository">The location repository.</param>
        /// <param name="personRepository">The person repository.</param>
        /// <param name="dateTimeProvider">The date time provider.</param>
        public CasAuditReportsEngine(IUserRepository userRepository, IEnterpriseRepository enterpriseRepository,
            IPracticeRepository practiceRepository, ILocationRepository locationRepository,
            IPersonRepository personRepository, IDateTimeProvider dateTimeProvider,
            IAllergyRepository allergyRepository, IDiagnosisRepository diagnosisRepository,
            IProcedureRepository proceduresRepository, ILabOrderRepository labOrderRepository,
            IMedicationRepository medicationRepository, IPaqRepository paqRepository,
            IProviderRepository providerRepository)
        {
            m_UserRepository = userRepository;
            m_EnterpriseRepository = enterpriseRepository;
            m_PracticeRepository = practiceRepository;
            m_LocationRepository = locationRepository;
            m_PersonRepository = personRepository;
            m_DateTimeProvider = dateTimeProvider;
            m_AllergyRepository = allergyRepository;
            m_DiagnosisRepository = diagnosisRepository;
            m_ProceduresRepository = proceduresRepository;
            m_LabOrderRepository = labOrderRepository;
            m_MedicationRepository = medicationRepository;
            m_PaqRepository = paqRepository;
            m_ProviderRepository = providerRepository;
            // Built after all fields are assigned, so it gets the same allergy, diagnosis,
            // procedure, lab order, medication, paq and provider instances the engine later
            // disposes.
            commonReport = new CommonReports(m_AllergyRepository, m_DiagnosisRepository, m_ProceduresRepository, m_LabOrderRepository, m_MedicationRepository, m_PaqRepository, m_ProviderRepository);
        }

        #endregion

        /// <summary>
        /// Gets the audit events by query identifier.
        /// </summary>
        /// <param name="queryId">The query identifier.</param>
        /// <returns>
        /// List of audit events.
        /// </returns>
        /// <exception cref="ValidationException">queryId is invalid.</exception>
        public Task<List<AuditEvent>> GetAuditEventsByQueryId(string queryId, AuthResponse casAuthTokens, string invokeUrl, int pollingTime)
        {
            // The whole method body runs on a thread-pool task, including the blocking one-second
            // sleeps in GetAuditRecords. The argument check runs inside the task, so anything it
            // raises shows up when the returned task is awaited rather than at the call.
            return Task.Factory.StartNew(() =>
            {
                Check.Argument.IsNotNull(queryId, nameof(queryId));

                Logger.Trace("Calling ICasAuditReportsEngine.GetAuditEventsByQueryId()");
                // Blocks for at least one second per status check until the remote query finishes,
                // fails or runs out of polling time. Its exceptions fault the task.
                List<CasAuditEvent> auditEvents = GetAuditRecords(queryId, casAuthTokens, invokeUrl, pollingTime);


                // A null or empty result returns an empty list before any repository is queried.
                if (auditEvents == null || auditEvents.Count() <= 0)
                {
                    Logger.Info($"Zero record found for given filters.");
                    return new List<AuditEvent>();
                }

                // The distinct id sets built next narrow the user, enterprise, practice and person
                // queries to the ids present in this batch.
                Logger.Info($"{auditEvents.Count()} record found for given filters.");

                // Distinct set of user ids
                List<int> userIds = auditEvents.Select(a => a.UserId).Distinct().ToList();

                //// Distinct set of location ids
                var locationIds = auditEvents.Where(x => x.AuditData != null && x.AuditData.LocationId.HasValue).Select(x => x.AuditData.LocationId.Value)
                                             .Distinct().ToList();

                //// Distinct set of practice ids
                var practiceIds = auditEvents.Select(a => a.PracticeId)
                                                                  .Distinct().ToList();

                //// Distinct set of enterprise ids
                var enterpriseIds = auditEvents.Select(a => a.EnterpriseId)
                                                                    .Distinct().ToList();

                //// Distinct set of person/patient ids
                var personIds = auditEvents.Select(a => a.PatientId)
                                                                .Distinct().ToList();
                #region Map to display DTO

                // Each repository is queried once for the whole batch. The results are then
                // matched to every event in memory with FirstOrDefault, which is a linear scan per
                // event.
                Logger.Trace("Calling IUserRepository.GetUsers()");
                List<UserDto> getLstUsers = m_UserRepository.GetUsers().WithUserIds(userIds).ToList();
                Logger.Trace("Calling IEnterpriseRepository.GetEnterprises()");
                // The ordering by name only decides which row wins if two enterprises share an id,
                // because matching is by id.
                var getLstEnterprise = m_EnterpriseRepository.GetEnterprises().WithEnterpriseIds(enterpriseIds).OrderBy(x => x.enterprise_name).ToList();
                Logger.Trace("Calling IPracticeRepository.GetPractices()");
                List<PracticeDto> getLstPractice = m_PracticeRepository.GetPractices().WithPracticeIds(practiceIds).ToList();
                Logger.Trace("Calling ILocationRepository.GetLocations()");
                // Locations are loaded in full, with no id filter. They are matched later on the
                // LocationId taken from each event's deserialized data.
                List<LocationMasterDto> getLstLocation = m_LocationRepository.GetLocations().ToList();
                Logger.Trace("Calling IPersonRepository.GetPersons()");
                List<PersonDto> getLstPerson = m_PersonRepository.GetPersons().WithPersonIds(personIds).ToList();

                Logger.Trace(
                    "ICasAuditReportsEngine.GetAuditEventsByQueryId() - Mapping audit result to display DTO - Start");
                List<AuditEvent> auditResult = new List<AuditEvent>();

                // Any exception for a single event is logged and rethrown here. The whole batch is
                // abandoned, and the task faults with no partial list.
                try
                {
                    foreach (CasAuditEvent eventAudit in auditEvents)
                    {
                        // A fresh trail list and an empty details string per event, so events
                        // without Data get an empty trail and empty details.
                        List<DataTrail> dataTrail = new List<DataTrail>();
                        string auditSerializeData = string.Empty;
                        try
                        {
                            // Data is the event's JSON payload. When it is null, AuditData keeps
                            // whatever the CSV parse left in it.
                            if (eventAudit.Data != null)
                            {
                                // Overwrites AuditData with the deserialized payload. The
                                // location, process, site, action type and hash version fields
                                // below read from this result.
                                eventAudit.AuditData = JsonConvert.DeserializeObject<CasAuditData>(eventAudit.Data);

                                // Trail entries are sorted by OrderId and copied with Description
                                // capped at 4000 characters and NewValue and OldValue at 8000. For
                                // example, a 9000-character NewValue keeps its first 8000. A null
                                // Description, NewValue or OldValue raises NullReferenceException,
                                // which the general catch below logs and rethrows.
                                if (eventAudit.AuditData?.EventDataTrail?.Count() > 0)
                                    eventAudit.AuditData?.EventDataTrail?.OrderBy(y => y.OrderId).ToList().ForEach(x =>
                                    {
                                        // Field and Location are copied unchanged; only the three
                                        // text fields are truncated.
                                        dataTrail.Add(new DataTrail
                                        {
                                            Description = x.Description.Length > 4000 ? x.Description.Substring(0, 4000) : x.Description,
                                            Field = x.Field,
                                            Location = x.Location,
                                            NewValue = x.NewValue.Length > 8000 ? x.NewValue.Substring(0, 8000) : x.NewValue,
                                            OldValue = x.OldValue.Length > 8000 ? x.OldValue.Substring(0, 8000) : x.OldValue,
                                        });
                                    });

                                // AuditDetails is rendered with ToString and stripped of carriage
                                // returns and line feeds, so "a\r\nb" becomes "ab" and the details
                                // stay on one line.
                                if (eventAudit.AuditData?.AuditDetails != null)
                                    auditSerializeData = eventAudit.AuditData?.AuditDetails.ToString().Replace("\r", "").Replace("\n", "");

                            }

                            // Each lookup yields null when no row matches, and the initializer
                            // below turns that into empty name strings.
                            UserDto user = getLstUsers.FirstOrDefault(a => a.user_id == eventAudit.UserId);

                            EnterpriseDto enterprise = getLstEnterprise.FirstOrDefault(a => a.enterprise_id == eventAudit.EnterpriseId);

                            PracticeDto practice = getLstPractice.FirstOrDefault(a => a.practice_id == eventAudit.PracticeId);

                            // The match uses the LocationId from the deserialized payload. With no
                            // payload or no LocationId, no location is found and LocationName
                            // stays empty.
                            LocationMasterDto location = getLstLocation.FirstOrDefault(a => a.location_id == eventAudit.AuditData?.LocationId);

                            PersonDto person = getLstPerson.FirstOrDefault(a => a.person_id == eventAudit.PatientId);

                            // CategoryId and ActionId are cast straight from integers to enums
                            // with no range check. EventMessage is capped at 4000 characters. A
                            // null EventTimezone becomes reference id 0 for the display name.
                            // ProcessId falls back to 0 without a payload. An empty EncounterId
                            // becomes Guid.Empty, while any other text goes through the Guid
                            // constructor, which throws FormatException if it is not a valid Guid.
                            AuditEvent objAuditEvent = new AuditEvent
                            {
                                Id = eventAudit.EventId,
                                CategoryId = (global::GalraNo.Contract.Audit.Common.AuditCategory)eventAudit.CategoryId,
                                ActionId = (global::GalraNo.Contract.Audit.Common.AuditAction)eventAudit.ActionId,
                                ActionType = (global::GalraNo.Contract.Audit.Common.ActionType?)eventAudit.AuditData?.ActionType,
                                SourceProductDescription = eventAudit.Product,
                                StationId = eventAudit.SourceDeviceId,
                                EventMessage = eventAudit.Message.Length > 4000 ? eventAudit.Message.Substring(0, 4000) : eventAudit.Message,
                                EventTimestamp = eventAudit.EventTimestamp,
                                Timezone =
                                GetTimeZoneDisplayName(eventAudit.EventTimestamp,
                                    eventAudit.EventTimezone.GetValueOrDefault()),
                                EnterpriseName = enterprise == null ? string.Empty : enterprise.enterprise_name,
                                PracticeName = practice == null ? string.Empty : practice.practice_name,
                                CreatedByUserFirstName = user == null ? string.Empty : user.first_name,
                                CreatedByUserLastName = user == null ? string.Empty : user.last_name,
                                LocationName = location == null ? string.Empty : location.location_name,
                                PersonFirstName = person == null ? string.Empty : person.first_name,
                                PersonLastName = person == null ? string.Empty : person.last_name,
                                HashCode = eventAudit.Hash,
                                LocationId = eventAudit?.AuditData?.LocationId,
                                ProcessId = eventAudit.AuditData == null ? 0 : eventAudit.AuditData.ProcessId,
                                SiteId = eventAudit?.AuditData?.SiteId,
                                EnterpriseId = eventAudit.EnterpriseId,
                                PersonId = eventAudit.PatientId,
                                CreatedBy = eventAudit.UserId,
                                EventTimestampTimezone = eventAudit.EventTimezone,
                                HashVersion = eventAudit.AuditData?.HashVersion,
                                DataTrail = dataTrail.ToArray(),
                                DataTrailCount = dataTrail.Count(),
                                AuditEventDetails = auditSerializeData,
                                EncounterId = string.IsNullOrEmpty(eventAudit.EncounterId)?Guid.Empty: new Guid(eventAudit.EncounterId)
                            };
                            // Only events mapped without error are added, and an error stops the
                            // loop, so the result is either complete or not returned at all.
                            auditResult.Add(objAuditEvent);
                        }
                        catch(JsonReaderException ex)
                        {
                            // JsonReaderException is caught before the general Exception clause
                            // because it is the more specific type. Both log the event id and
                            // rethrow, so the outer catch logs the same failure again.
                            Logger.Error(string.Format("Unable to parse the audit json data for event_id: {0}. Error: {1}", eventAudit.EventId, ex.Message));
                            throw ex;
                        }
                        catch (Exception ex)
                        {
                            Logger.Error($"Unable to map Audit events for event_id: {eventAudit.EventId}. Error: {ex.Message}");
                            throw ex;
                        }
                    }
                }
                catch (Exception ex)
                {
                    Logger.Error($"Unable to map Audit events. Error: {ex.Message}");
                    throw ex;
                }
                
                Logger.Trace(
                    "ICasAuditReportsEngine.GetAuditEventsByQueryId() - Mapping audit result to display DTO - End");
                auditEvents = null;
                #endregion

                // The list has one entry per CSV row, in the row order of the downloaded file.
                return auditResult;
            });


        }

        /// <summary>
        /// Gets the audit records.
        /// </summary>
        /// <param name="queryId">The query identifier.</param>
        /// <param name="casAuthTokens">The cas authentication tokens.</param>
        /// <param name="invokeUrl">The invoke URL.</param>
        /// <returns>List E Account Audit Event Result</returns>
        public List<CasAuditEvent> GetAuditRecords(string queryId, AuthResponse casAuthTokens, string invokeUrl, int pollingTime)
        {
            // Any exception from polling, downloading or parsing is logged and rethrown to the
            // caller.
            try
            {
                StringBuilder requestUrl = new StringBuilder();
                List<CasAuditEvent> auditResult = null;

                // The status URL is invokeUrl plus "?query_id=" plus the id, with no encoding. For
                // example, "base" and "42" give "base?query_id=42".
                requestUrl.Append(invokeUrl);
                requestUrl.Append("?query_id=" + queryId);
                CasApiResponse queryExecCompleteResult = null;

                //Reduce polling time by 1
                pollingTime--;

                //First check after 1 second
                Thread.Sleep(1000);

                //Start checking the query status
                int counter = 0;
                // pollingTime acts as a budget of status checks. It is decremented once before the
                // first sleep and once per check. Tracing 5: it drops to 4 before the loop, and
                // the loop then checks at 4→3, 3→2, 2→1 and 1→0, giving four checks and about five
                // seconds of sleep. With a value of 1 or less, no check is made at all.
                while (pollingTime > 0)
                {
                    //Break if query execution completed successfully
                    counter++;
                    pollingTime--;
                    

                    Thread.Sleep(1000);

                    // Each check is a separate authorized GET. Any ShortMessage other than
                    // SUCCEEDED, RUNNING or FAILED just leads to another check while budget
                    // remains.
                    queryExecCompleteResult = GetQueryExecutionStatus(requestUrl.ToString(), casAuthTokens);

                    if (queryExecCompleteResult.ShortMessage == "SUCCEEDED")
                    {
                        Logger.Info("Execution Completed Successfully. Count: " + counter);
                        break;
                    }
                    else if (queryExecCompleteResult.ShortMessage == "RUNNING")
                    {
                        Logger.Info("Query execution still RUNNING. Count: " + counter);
                        continue;
                    }
                    else if (queryExecCompleteResult.ShortMessage == "FAILED")
                    {
                        
                        // A FAILED status stops polling immediately instead of using up the
                        // remaining budget.
                        throw new Exception("Execution fail with Status: " + queryExecCompleteResult.ShortMessage);
                    }

                }

                // Throws when the budget ran out without a SUCCEEDED status, including when no
                // check ran and the result is still null. A SUCCEEDED reply on the final check
                // leaves pollingTime at 0 but passes this test.
                if (pollingTime <= 0 && queryExecCompleteResult?.ShortMessage != "SUCCEEDED")
                    throw new Exception("Query execution is taking longer then expected time.");

                Logger.Info("Call Presigned URL to get result - Start");
                // The result file is fetched from the DataFileUrl in the final status reply. No
                // Authorization header is added here, unlike the status requests.
                WebRequest requestObj = WebRequest.Create(queryExecCompleteResult.DataFileUrl);
                requestObj.Method = "GET";
                // For error status codes GetResponse throws a WebException itself. The explicit
                // check below catches any other non-OK status that gets through.
                HttpWebResponse responseObj = (HttpWebResponse)requestObj.GetResponse();

                if (HttpStatusCode.OK != responseObj.StatusCode)
                {
                    throw new Exception(responseObj.StatusDescription);
                }

                string strResult = null;
                // The whole file is read into one string in memory before parsing. StreamReader
                // uses UTF-8 by default and detects a byte-order mark.
                using (Stream stream = responseObj.GetResponseStream())
                {
                    StreamReader sr = new StreamReader(stream);
                    strResult = sr.ReadToEnd();
                    sr.Close();
                }
                Logger.Info("Call Presigned URL to get result - End");
                auditResult = CsvStringToObjectConverter(strResult);
                return auditResult;
            }
            catch (Exception ex)
            {
                Logger.Error("Error: " + ex.Message);
                throw ex;
            }
        }

        /// <summary>
        /// Csvs the string to object converter.
        /// </summary>
        /// <param name="csvString">The CSV string.</param>
        /// <returns></returns>
        private List<CasAuditEvent> CsvStringToObjectConverter(string csvString)
        {
            // Maps the CSV text onto CasAuditEvent objects by header name. Any exception is logged
            // with its full details and rethrown.
            List<CasAuditEvent> listResult = null;
            try
            {
                Logger.Info("Converting CSV to result object - Start");
                // InvariantCulture fixes how numbers and dates in the file are parsed, whatever
                // the server culture.
                CsvConfiguration csvConfig = new CsvConfiguration(CultureInfo.InvariantCulture);
                // Setting both callbacks to null stops CsvHelper from throwing when a header is
                // missing for a property or a row lacks a field. Those properties keep their
                // default values instead.
                csvConfig.HeaderValidated = null;
                csvConfig.MissingFieldFound = null;

                using (var txtReader = new StringReader(csvString))
                {
                    using (var csv = new CsvReader(txtReader, csvConfig))
                    {
                        // GetRecords is lazy, so ToList must run while both readers are still open
                        // inside the using blocks.
                        listResult = csv.GetRecords<CasAuditEvent>().ToList();
                    }
                }
                Logger.Info("Converting CSV to result object - End");
            }
            catch (Exception ex)
            {
                Logger.Error(string.Format("Error: {0}", ex));
                throw ex;
            }
            return listResult;
        }

        /// <summary>
        /// Gets the query execution status.
        /// </summary>
        /// <param name="requestUrl">The request URL.</param>
        /// <param name="casAuthTokens">The cas authentication tokens.</param>
        /// <returns></returns>
        private CasApiResponse GetQueryExecutionStatus(string requestUrl, AuthResponse casAuthTokens)
        {
            // The Authorization header carries the raw IdToken with no scheme prefix. The
            // deserialized reply supplies ShortMessage for the polling loop and DataFileUrl for
            // the download.
            WebRequest requestObj = WebRequest.Create(requestUrl);
            requestObj.Headers.Add("Authorization", casAuthTokens.IdToken);
            requestObj.Method = "GET";
            Logger.Info("GetQueryExecutionStatus - Start");
            string strResult = null;
            try
            {
                // Same response handling as the result download: a non-OK status becomes an
                // exception carrying the status description.
                HttpWebResponse responseObj = (HttpWebResponse)requestObj.GetResponse();

                if (HttpStatusCode.OK != responseObj.StatusCode)
                {
                    throw new Exception(responseObj.StatusDescription);
                }

                using (Stream stream = responseObj.GetResponseStream())
                {
                    StreamReader sr = new StreamReader(stream);
                    strResult = sr.ReadToEnd();
                    sr.Close();
                }
                // The reply body is expected to be JSON shaped like CasApiResponse.
                CasApiResponse jsonResult = JsonConvert.DeserializeObject<CasApiResponse>(strResult);
                Logger.Info("GetQueryExecutionStatus - End");
                return jsonResult;
            }
            catch (Exception ex)
            {
                Logger.Error("Error: " + ex.Message);
                throw ex;
            }
        }


        /// <summary>
        /// Gets the time zone display name.
        /// </summary>
        /// <param name="eventTimestamp">The event timestamp.</param>
        /// <param name="timeZoneReferenceId">The time zone reference identifier.</param>
        /// <returns>
        /// System.String.
        /// </returns>
        private string GetTimeZoneDisplayName(DateTime eventTimestamp, int timeZoneReferenceId)
        {
            // The provider also returns an adjusted date, but only the display name is used.
            // EventTimestamp on the report keeps the unadjusted value.
            DateTime eventDate;
            string timeZoneDisplayName;

            m_DateTimeProvider.GetTimeZoneAdjustedDateTime(eventTimestamp, timeZoneReferenceId, out eventDate, out timeZoneDisplayName);
            return timeZoneDisplayName;
        }

        #region Get Aws Data
        /// <summary>
        /// Gets the aws  Authentication setting.
        /// </summary>
        /// <returns>
        /// AwsSecretsModel
        /// </returns>
        public Task<AwsSecretsModel> GetCasAuthenticationSetting()
        {
            // The null-conditional call yields a null result instead of throwing once Dispose has
            // cleared m_UserRepository. The two methods below have no such guard.
            return Task.Factory.StartNew(() => m_UserRepository?.GetCasAuthenticationSetting());
        }

        /// <summary>
        /// Gets the Cas mode.
        /// </summary>
        /// <returns>
        /// The Cas release mode.
        /// </returns>
        public Task<int> GetCasReleaseMode()
        {
            return Task.Factory.StartNew(() =>
            {
                // Runs the repository call on a thread-pool task, so a repository exception faults
                // the returned task.
                return m_UserRepository.GetCasReleaseMode();
            });
        }

        /// <summary>
        /// get configurationOptions
        /// </summary>
        /// <returns>
        /// Task<Dictionary<string, string>>
        /// </returns>
        public Task<Dictionary<string, string>> ConfigurationOptions(string appName, string instanceName)
        {
            // appName and instanceName go to the repository unchanged.
            return Task.Factory.StartNew(() => m_UserRepository.ConfigurationOptions(appName, instanceName));
        }
        #endregion

        #region Get Audit Detail By Id
        /// <summary>
        /// Gets the allergy detail.
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        /// <param name="practiceId">The PracticeId.</param>
        /// <returns>Allergy Detail</returns>
        public async Task<AuditAllergyDetail> GetAllergyDetail(Guid uniqueId, string practiceId)
        {
            // Because this method is async, an exception thrown synchronously by CommonReports
            // becomes a faulted task rather than escaping the call.
            return await commonReport.GetAllergyDetail(uniqueId, practiceId);
        }

        /// <summary>
        /// Gets the diagnosis detail.
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        /// <returns>Diagnosis Detail</returns>
        public Task<AuditDiagnosisDetail> GetDiagnosisDetail(Guid uniqueId)
        {
            // Returns the CommonReports task directly without async. A synchronous exception from
            // CommonReports is thrown at the call instead of faulting a task.
            return commonReport.GetDiagnosisDetail(uniqueId);
        }

        /// <summary>
        /// Gets the procedure detail.
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        /// <returns>Procedure Detail</returns>
        public async Task<AuditProcedureDetail> GetProcedureDetail(Guid uniqueId)
        {
            // Awaits the CommonReports task and passes its result through unchanged.
            return await commonReport.GetProcedureDetail(uniqueId);
        }

        /// <summary>
        /// Gets the order detail.
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        /// <returns>Order Detail</returns>
        public async Task<AuditOrderDetail> GetOrderDetail(Guid uniqueId)
        {
            // Awaits the CommonReports task and passes its result through unchanged.
            return await commonReport.GetOrderDetail(uniqueId);
        }

        /// <summary>
        /// Gets the medication detail.
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        /// <param name="actionId">The audit actionId.</param>
        /// <returns>Medication Detail</returns>
        public async Task<AuditMedicationDetail> GetMedicationDetail(Guid uniqueId, AuditAction actionId)
        {
            // actionId goes through unchanged so CommonReports can pick the medication detail for
            // that kind of action.
            return await commonReport.GetMedicationDetail(uniqueId, actionId);
        }

        /// <summary>
        /// Gets the paq detail.
        /// </summary>
        /// <param name="eventId">The event identifier.</param>
        /// <param name="eventPaqDetail">The event paq detail.</param>
        /// <returns>Paq Detail</returns>
        public async Task<AuditPaqDetail> GetPaqDetail(Guid eventId, EventPaqDetails eventPaqDetail)
        {
            // Passes the event id and the paq details from the event to CommonReports unchanged.
            return await commonReport.GetPaqDetail(eventId, eventPaqDetail);
        }

        #endregion
        #region Implementation of IDisposable

        /// <summary>
        /// Performs application-defined tasks associated with freeing, releasing, or resetting unmanaged resources.
        /// </summary>
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            // Dispose(true) takes the managed path that releases the repositories.
            // SuppressFinalize tells the runtime not to run a finalizer for this object.
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Releases the unmanaged resources and disposes managed resources used.
        /// </summary>
        /// <param name="disposing">if set to <c>true</c> [disposing].</param>
        [ExcludeFromCodeCoverage]
        protected virtual void Dispose(bool disposing)
        {
            // With disposing false nothing is done, so repositories are released only on an
            // explicit Dispose call.
            if (!disposing)
            {
                return;
            }
            // Each repository is disposed at most once and then set to null. m_DateTimeProvider
            // and commonReport are left as they are.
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
            if (m_AllergyRepository != null)
            {
                m_AllergyRepository.Dispose();
                m_AllergyRepository = null;
            }
            if (m_DiagnosisRepository != null)
            {
                m_DiagnosisRepository.Dispose();
                m_DiagnosisRepository = null;
            }
            if (m_ProceduresRepository != null)
            {
                m_ProceduresRepository.Dispose();
                m_ProceduresRepository = null;
            }
            if (m_LabOrderRepository != null)
            {
                m_LabOrderRepository.Dispose();
                m_LabOrderRepository = null;
            }
            if (m_MedicationRepository != null)
            {
                m_MedicationRepository.Dispose();
                m_MedicationRepository = null;
            }
            if (m_PaqRepository != null)
            {
                m_PaqRepository.Dispose();
                m_PaqRepository = null;
            }
            if (m_ProviderRepository != null)
            {
                m_ProviderRepository.Dispose();
                m_ProviderRepository = null;
            }
        }

        #endregion

        #region Query
        /// <summary>
        /// Gets the query identifier.
        /// </summary>
        /// <param name="filterCriteria">The filter criteria.</param>
        /// <returns></returns>
        /// <exception cref="ValidationException">filter criteria is invalid.</exception>
        /// <exception cref="ValidationException">enterpriseIds is invalid.</exception>
        public Task<string> GetQueryId(SearchAuditEvents filterCriteria, AuthResponse casAuthTokens, string invokeUrl)
        {
            // "/query" is appended to the base URL before anything else, so the caller passes the
            // same base URL used for other calls.
            invokeUrl = invokeUrl + "/query";
            // The argument check comes after the URL change but before filterCriteria is read.
            Check.Argument.IsNotNull(filterCriteria, nameof(filterCriteria));

            Logger.Trace("Calling ICasAuditReportsEngine.GetQueryId()");
            StringBuilder requestUrl = new StringBuilder();
            requestUrl.Append(invokeUrl);
            // Enterprise, practice and action ids are always sent, even when empty, as in
            // "enterprise_ids=". For example, EnterpriseIds {1,2} and PracticeIds {5} give
            // "?enterprise_ids=1,2&practice_ids=5&action_ids=" followed by the joined Actions.
            requestUrl.Append("?enterprise_ids=" + string.Join(",", filterCriteria.EnterpriseIds));
            requestUrl.Append("&practice_ids=" + string.Join(",", filterCriteria.PracticeIds));
            requestUrl.Append("&action_ids=" + string.Join(",", filterCriteria.Actions));

            // User, person and encounter ids are added only when the list has at least one entry.
            // Count() is called on each list, so a null list throws.
            if (filterCriteria.UserIds.Count() > 0)
            {
                requestUrl.Append("&user_ids=" + string.Join(",", filterCriteria.UserIds));
            }

            if (filterCriteria.PersonIds.Count() > 0)
            {
                requestUrl.Append("&person_ids=" + string.Join(",", filterCriteria.PersonIds));
            }

            if (filterCriteria.EncounterIds.Count() > 0)
            {
                requestUrl.Append("&encounter_ids=" + string.Join(",", filterCriteria.EncounterIds));
            }

            // Dates are sent in this 24-hour format, with the space left unencoded in the URL.
            var dtFormat = "yyyy-MM-dd HH:mm:ss";

            // A date is omitted both when it is null and when it equals default(DateTime), so an
            // unset value adds no bound.
            if (filterCriteria.StartDate != null && filterCriteria.StartDate != new DateTime())
            {
                requestUrl.Append("&from_date=" + Convert.ToDateTime(filterCriteria.StartDate).ToString(dtFormat));
            }

            if (filterCriteria.EndDate != null && filterCriteria.EndDate != new DateTime())
            {
                requestUrl.Append("&to_date=" + Convert.ToDateTime(filterCriteria.EndDate).ToString(dtFormat));
            }

            // Only a positive RestrictReportBy adds result_limit; zero or a negative value means
            // no limit is sent.
            if (filterCriteria.RestrictReportBy > 0)
            {
                requestUrl.Append(string.Format("&result_limit={0}", filterCriteria.RestrictReportBy));
            }
            Logger.Info("Request URL: " + requestUrl.ToString());

            // The request object is created and given its Authorization header before the task
            // starts. An invalid URL therefore throws here at the call rather than inside the
            // task.
            WebRequest requestObj = WebRequest.Create(requestUrl.ToString());
            requestObj.Headers.Add("Authorization", casAuthTokens.IdToken);
            requestObj.Method = "GET";
            string strResult = null;
            // The request itself runs inside the task, so its failures fault the returned task.
            // This catch sees only exceptions raised while starting the task.
            try
            {
                Logger.Info("GetQueryId API request - Start");
                return Task.Factory.StartNew(() =>
                {
                    HttpWebResponse responseObj = (HttpWebResponse)requestObj.GetResponse();

                    if (HttpStatusCode.OK != responseObj.StatusCode)
                    {
                        throw new Exception(responseObj.StatusDescription);
                    }

                    using (Stream stream = responseObj.GetResponseStream())
                    {
                        StreamReader sr = new StreamReader(stream);
                        strResult = sr.ReadToEnd();
                        sr.Close();
                    }
                    Logger.Info("GetQueryId API request - End");
                    // The response body is returned as-is, without parsing, and is what the caller
                    // treats as the query id.
                    return strResult;

                });
            }
            catch (Exception ex)
            {
                Logger.Error("Error: " + ex.Message);
                throw ex;
            }
        }
        #endregion
    }
}
