using GalraNo.Audit.Cas.Authentication;
using GalraNo.Audit.Cas.Authentication.Models;
using GalraNo.AuditReportTool.Common;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Controls;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.Contract.Audit.Common;
using GalraNo.Contract.Audit.Reporting;
using GalraNo.Contract.PersonLookup;
using GalraNo.Core.Logging;
using Microsoft.Practices.Unity;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using AuditReportResult = GalraNo.AuditReportTool.Common.AuditReportResult;
using Enterprise = GalraNo.AuditReportTool.Common.Enterprise;
using LoginDefaults = GalraNo.AuditReportTool.Common.LoginDefaults;
using Practice = GalraNo.AuditReportTool.Common.Practice;
using Resources = GalraNo.AuditReportTool.Properties.Resources;

namespace GalraNo.AuditReportTool.Service
{
    /// <summary>
    /// The program's way to the backend: login, permissions, look-ups and report searches go
    /// through the managers resolved from the BootStrapper container.
    /// </summary>
    public class AuditServiceHelper : IDisposable
    {
        private const int CasPollingSeconds = 120;
        private const int CasTokenRefreshMinutes = 50;

        public static int userId;
        public static string loginId;
        public static string auditConnectionString;
        public static bool loginSuccess;
        public static int casReleaseMode;
        public static List<Enterprise> enterprises;
        public static Practice[] practices;
        public static List<UserWithGroups> acticeUsers;
        public static LoginDefaults loginDefaults = new LoginDefaults();
        public static AwsSecretsModel casAuthSetting;
        public static AuthResponse casAuthTokens;

        private static AuditServiceHelper _currentInstance;
        private static Timer _casTokenTimer;

        private readonly IUnityContainer _container;
        private string _encryptedPassword;
        private ApiUser _loggedInUser;

        public string releaseVersion = string.Empty;

        public static AuditServiceHelper Instance
        {
            get
            {
                if (_currentInstance == null)
                {
                    _currentInstance = new AuditServiceHelper();
                }
                return _currentInstance;
            }
        }

        private AuditServiceHelper()
        {
            try
            {
                _container = BootStrapper.BootStrapper.Container;
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToConstructAuditServiceHelper, ex.Message), ex);
            }
        }

        #region Logger and timer

        public static void InitializeLogger()
        {
            string logFolder = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "LogFiles");
            Directory.CreateDirectory(logFolder);
            string logFile = Path.Combine(logFolder, "AuditReportToolLogs.log");
            ErrorHandler.CreateInstance(new TextLogWriter("AuditReportTool", logFile, Path.Combine(logFolder, "Archive")), logFile);

            if (ConfigurationManager.AppSettings.Get("LogLevel") == Common.LogLevel.Debug.ToString())
                Logger.LevelSettings.EnableAllLevels();
            else
                Logger.LevelSettings.EnableDefaultLevels();
            Logger.Info("Audit Reporting Tool started.");
        }

        /// <summary>
        /// Renews the Central Audit Service token while the main window is open.
        /// </summary>
        public static void InitTimer()
        {
            StopTimer();
            if (casAuthSetting != null && casReleaseMode >= 3)
            {
                TimeSpan period = TimeSpan.FromMinutes(CasTokenRefreshMinutes);
                _casTokenTimer = new Timer(async state => await RefreshCasToken(), null, period, period);
            }
        }

        public static void StopTimer()
        {
            if (_casTokenTimer != null)
            {
                _casTokenTimer.Dispose();
                _casTokenTimer = null;
            }
        }

        private static async Task RefreshCasToken()
        {
            try
            {
                AwsAuthentication awsObj = new AwsAuthentication(casAuthSetting.InvokeUrl.Replace("/audits", "/auth"), casAuthSetting.UserName, casAuthSetting.Password);
                casAuthTokens = await awsObj.GetCasAuthToken();
                Logger.Info("CAS Authentication token renewed.");
            }
            catch (Exception ex)
            {
                Logger.Error("Fail to renew CAS Authentication token. Error: " + ex.Message);
            }
        }

        #endregion

        #region Login

        public bool ShowLoginScreen()
        {
            using (LoginForm loginForm = new LoginForm())
            {
                loginForm.ShowDialog();
                releaseVersion = loginForm.ReleaseVersion;
                loginSuccess = loginForm.LoginSuccessful;
                return loginForm.LoginSuccessful;
            }
        }

        public void SetApiEncryptedPassword(string login, string encryptedPassword)
        {
            loginId = login;
            _encryptedPassword = encryptedPassword;
        }

        /// <summary>
        /// Signs the login with the password given to SetApiEncryptedPassword, as AuthorizationFilter
        /// checks it against the stored password; returns the user, or null when the filter refuses.
        /// </summary>
        public async Task<ApiUser> AuthenticateUser(bool showStatus)
        {
            try
            {
                return await WithStatus(showStatus, async () =>
                {
                    var hashProvider = Resolve<Model.Common.Cryptography.IHashProvider>();
                    string loginTime = DateTime.UtcNow.ToString("o", CultureInfo.InvariantCulture);
                    string request = loginId.ToLower() + loginTime + "ART" + "GET" + hashProvider.Md5("Authentication").ToUpper();
                    string signature = hashProvider.HmacHash(System.Text.Encoding.UTF8.GetBytes(request), System.Text.Encoding.UTF8.GetBytes(_encryptedPassword ?? string.Empty));
                    _loggedInUser = await new AuthorizationFilter().AuthenticateUser(loginId, signature, null, null, loginTime);
                    return _loggedInUser;
                });
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToLoginToAuditService, ex.Message), ex);
            }
        }

        public async Task<bool> GetLoginDefaults()
        {
            CheckUser();
            using (IUserManager userManager = Resolve<IUserManager>())
            {
                var defaults = await userManager.GetLoginDefaults(userId, _loggedInUser);
                if (defaults == null)
                    return false;

                loginDefaults = new LoginDefaults
                {
                    EnterpriseId = defaults.EnterpriseId,
                    PracticeId = defaults.PracticeId,
                    LocationId = defaults.LocationId,
                    ProviderId = defaults.ProviderId,
                    TimeZone = defaults.TimeZone
                };
                return true;
            }
        }

        /// <summary>
        /// Makes the chosen enterprise and practice the user's context and login defaults, then
        /// reads where the audit records live (audit database or Central Audit Service).
        /// </summary>
        public async Task<bool> SetEnterpriseAndPractice(string enterpriseId, string practiceId)
        {
            CheckUser();
            using (IUserManager userManager = Resolve<IUserManager>())
            {
                var context = await userManager.GetAuthContext(userId, enterpriseId, practiceId) as ApiUser;
                if (context == null)
                    return false;
                _loggedInUser = context;

                if (!await userManager.SetLoginDefaults(userId, enterpriseId, practiceId, context.LocationId, context.ProviderId, context.TimeZone))
                    return false;
                // The context takes its enterprise and practice from the login defaults just stored.
                _loggedInUser = await userManager.GetAuthContext(userId, enterpriseId, practiceId) as ApiUser;

                loginDefaults.EnterpriseId = enterpriseId;
                loginDefaults.PracticeId = practiceId;
                loginDefaults.LocationId = context.LocationId;
                loginDefaults.ProviderId = context.ProviderId;
                loginDefaults.TimeZone = context.TimeZone;

                using (ICasAuditReportsManager casManager = Resolve<ICasAuditReportsManager>())
                {
                    casReleaseMode = await casManager.GetCasReleaseMode();
                    casAuthSetting = await casManager.GetCasAuthenticationSetting();
                }
                if (casAuthSetting == null || casReleaseMode < 3)
                    auditConnectionString = await userManager.GetAuditDBConnectionString();
                return true;
            }
        }

        public bool OperationAllowed(int position)
        {
            CheckUser();
            using (IUserManager userManager = Resolve<IUserManager>())
            {
                var permissions = Task.Run(() => userManager.GetUserPermissions(userId, loginDefaults.PracticeId, loginDefaults.EnterpriseId, _loggedInUser)).Result;
                var permission = permissions?.FirstOrDefault(p => p.Position == position);
                return permission != null && (permission.IsOperation ? permission.Execute : permission.View);
            }
        }

        #endregion

        #region Look-ups

        public async Task<IEnumerable<Enterprise>> GetAllEnterprises(bool showStatus)
        {
            try
            {
                return await WithStatus(showStatus, async () =>
                {
                    using (IEnterpriseManager manager = Resolve<IEnterpriseManager>())
                    {
                        var list = await manager.GetAllEnterprises() ?? new List<Model.Core.Enterprise>();
                        return list.Select(x => new Enterprise { Id = x.Id, Name = x.Name, EnterpriseName = x.Name }).ToList();
                    }
                });
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToRetriveEnterprise, ex.Message), ex);
            }
        }

        public async Task<Practice[]> GetPractices(Enterprise[] selectedEnterprises, string practiceNameFilter, bool showStatus)
        {
            try
            {
                return await WithStatus(showStatus, async () =>
                {
                    using (IPracticeManager manager = Resolve<IPracticeManager>())
                    {
                        var enterpriseIds = (selectedEnterprises ?? new Enterprise[0]).Select(x => x.Id).ToList();
                        var list = await manager.GetUserPractices(enterpriseIds, practiceNameFilter, userId) ?? new List<Model.Dto.PracticeDto>();
                        return list.Select(x => new Practice { Id = x.practice_id, EnterpriseId = x.enterprise_id, Name = x.practice_name }).ToArray();
                    }
                });
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToRetrivePractice, ex.Message), ex);
            }
        }

        public async Task<List<UserWithGroups>> GetAllUsersWithGroup(UserLookupRequest criteria)
        {
            try
            {
                using (IUserManager manager = Resolve<IUserManager>())
                {
                    var list = await manager.GetUserLookup(criteria) ?? new List<Model.Results.UserLookupResult>();
                    return list.Select(x => new UserWithGroups
                    {
                        UserId = x.UserId,
                        FirstName = x.FirstName,
                        MiddleName = x.MiddleName,
                        LastName = x.LastName,
                        LoginId = x.LoginId,
                        EnterpriseIds = x.EnterpriseIds ?? new List<string>(),
                        PracticeIds = x.PracticeIds ?? new List<string>(),
                        GroupIds = x.GroupIds ?? new List<int>()
                    }).ToList();
                }
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToRetriveUsers, ex.Message), ex);
            }
        }

        public async Task<IEnumerable<PersonResult>> GetPersons(FilterCriteria criteria)
        {
            try
            {
                CheckUser();
                using (IPersonManager manager = Resolve<IPersonManager>())
                {
                    var request = new PersonLookupRequest { FirstName = criteria?.FirstName, LastName = criteria?.LastName, SearchPatientsOnly = true };
                    var persons = await manager.GetPersonLookup(_loggedInUser, request) ?? new List<Person>();
                    return persons.Select(p => new PersonResult
                    {
                        PersonId = p.Id,
                        Name = Utilities.FormatPersonName(p.LastName, p.FirstName, p.MiddleName)
                    }).ToList();
                }
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToRetrivePersonList, ex.Message), ex);
            }
        }

        /// <summary>
        /// The encounters of a person, optionally narrowed by number and date range.
        /// </summary>
        public async Task<List<Encounter>> GetEncounters(Guid personId, string personName, string encounterNumber, DateTime fromDate, DateTime toDate)
        {
            CheckUser();
            using (IEncounterManager manager = Resolve<IEncounterManager>())
            {
                var list = await manager.GetPatientEncounters(personId, encounterNumber, fromDate, toDate, _loggedInUser) ?? new List<PatientEncounterSummary>();
                return list.Select(x => new Encounter
                {
                    Id = x.Id,
                    EncounterNumber = x.EncounterNumber.ToString(),
                    PersonId = personId,
                    PatientName = personName,
                    Timestamp = x.Timestamp.GetValueOrDefault(),
                    Status = x.Status,
                    RenderingProviderName = x.RenderingProviderName,
                    ReferringProviderName = x.ReferringProviderName
                }).ToList();
            }
        }

        #endregion

        #region Report

        /// <summary>
        /// Runs the search on the Central Audit Service when it is configured and released (mode 3
        /// or higher), else on the audit database.
        /// </summary>
        public async Task<AuditReportResult> GenerateReport(AuditFilterData filter)
        {
            try
            {
                CheckUser();
                SearchAuditEvents search = ToSearchAuditEvents(filter);
                Model.Results.AuditReportResult result;

                if (casAuthSetting != null && casReleaseMode >= 3)
                {
                    using (ICasAuditReportsManager manager = Resolve<ICasAuditReportsManager>())
                    {
                        string queryId = await manager.GetQueryId(search, casAuthTokens, casAuthSetting.InvokeUrl);
                        result = await manager.GetAuditEventsByQueryId(queryId, search, casAuthTokens, casAuthSetting.InvokeUrl, CasPollingSeconds, _loggedInUser);
                    }
                }
                else
                {
                    using (IAuditReportsManager manager = Resolve<IAuditReportsManager>())
                    {
                        result = await manager.GetAuditEvents(search, _loggedInUser);
                    }
                }

                if (result == null)
                    return null;
                return new AuditReportResult { ReportHash = result.ReportHash, AuditEvents = (result.AuditEvents ?? new List<AuditEvent>()).ToArray() };
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToGenerateReport, ex.Message), ex);
            }
        }

        internal static SearchAuditEvents ToSearchAuditEvents(AuditFilterData filter)
        {
            return new SearchAuditEvents
            {
                EnterpriseIds = (filter.EnterpriseNames ?? new Enterprise[0]).Select(x => x.Id).ToList(),
                PracticeIds = (filter.PracticeNames ?? new Practice[0]).Select(x => x.Id).ToList(),
                UserIds = filter.UserIds.ToList(),
                PersonIds = filter.PersonIds.ToList(),
                EncounterIds = filter.EncounterIds.ToList(),
                Actions = (filter.Actions ?? new AuditAction[0]).Select(x => (int)x).ToList(),
                StartDate = filter.UseStartDate ? filter.StartDate : (DateTime?)null,
                EndDate = filter.UseStopDate ? filter.StopDate : (DateTime?)null,
                RestrictReportBy = filter.LimitResultCount
            };
        }

        /// <summary>
        /// Fetches the detail of an audit record from the audit database. The detail kind follows
        /// the record's category; chart items are found through the chart summary's unique id.
        /// </summary>
        public async Task<object> GetAuditRecordDetail(Guid eventId, AuditCategory category, AuditAction action, bool showStatus)
        {
            try
            {
                return await WithStatus(showStatus, async () =>
                {
                    using (IAuditReportsManager manager = Resolve<IAuditReportsManager>())
                    {
                        switch (category.ToString())
                        {
                            case "Account": return (object)await manager.GetAccountDetail(eventId);
                            case "ApplicationAccess": return await manager.GetApplicationAccessDetail(eventId);
                            case "Encounter": return await manager.GetEncounterDetail(eventId);
                            case "Ics": return await manager.GetIcsDetail(eventId);
                            case "InterfaceHoldingTank": return await manager.GetInterfaceHoldingTankDetail(eventId);
                            case "Interoperability": return await manager.GetInteroperabilityDetail(eventId);
                            case "PatientEducation": return await manager.GetPatientEducationDetail(eventId);
                            case "Rosetta": return await manager.GetRosettaDetail(eventId);
                            case "Security": return await manager.GetSecurityDetail(eventId);
                            case "Template": return await manager.GetTemplateDetail(eventId);
                            case "Paq": return await manager.GetPaqDetail(eventId, await manager.GetEventPaqDetail(eventId));
                            case "Allergy": return await manager.GetAllergyDetail(await manager.GetUniqueIdFromChartSummary(eventId), loginDefaults.PracticeId);
                            case "Diagnosis": return await manager.GetDiagnosisDetail(await manager.GetUniqueIdFromChartSummary(eventId));
                            case "Medication": return await manager.GetMedicationDetail(await manager.GetUniqueIdFromChartSummary(eventId), action);
                            case "Order": return await manager.GetOrderDetail(await manager.GetUniqueIdFromChartSummary(eventId));
                            case "Procedure": return await manager.GetProcedureDetail(await manager.GetUniqueIdFromChartSummary(eventId));
                            default: return null;
                        }
                    }
                });
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToGetAuditDetailInformation, ex.Message), ex);
            }
        }

        /// <summary>
        /// A Central Audit Service record carries its detail as JSON with snake_case keys. Chart
        /// items hold only their unique id, whose detail is read through the CAS manager; other
        /// kinds are read into their detail class through the category's contract resolver.
        /// </summary>
        public async Task<object> GetAuditRecordDetailFromCAS(AuditEvent auditEvent, bool showStatus)
        {
            try
            {
                if (string.IsNullOrWhiteSpace(auditEvent?.AuditEventDetails))
                    return null;

                return await WithStatus(showStatus, async () =>
                {
                    string category = auditEvent.CategoryId.ToString();
                    string details = auditEvent.AuditEventDetails;
                    switch (category)
                    {
                        case "Account": return (object)FromCasJson<AccountDetail>(details, AccountDetailContractResolver.Instance);
                        case "ApplicationAccess": return FromCasJson<ApplicationAccessDetail>(details, ApplicationAccessDetailContractResolver.Instance);
                        case "Encounter": return FromCasJson<EncounterDetail>(details, EncounterDetailContractResolver.Instance);
                        case "Ics": return FromCasJson<IcsDetail>(details, IcsDetailContractResolver.Instance);
                        case "InterfaceHoldingTank": return FromCasJson<InterfaceHoldingTankDetail>(details, InterfaceHoldingTankDetailContractResolver.Instance);
                        case "Interoperability": return FromCasJson<InteroperabilityDetail>(details, InteroperabilityDetailContractResolver.Instance);
                        case "PatientEducation": return FromCasJson<PatientEducationDetail>(details, PatientEducationDetailContractResolver.Instance);
                        case "Rosetta": return FromCasJson<RosettaDetail>(details, RosettaDetailContractResolver.Instance);
                        case "Security": return FromCasJson<SecurityDetailMap>(details, SecurityDetailContractResolver.Instance);
                        case "Template": return FromCasJson<TemplateDetail>(details, TemplateDetailContractResolver.Instance);
                    }
                    Guid uniqueId = FromCasJson<EventChartSummaryDetail>(details, EventChartSummaryDetailContractResolver.Instance).UniqueId ?? Guid.Empty;

                    using (ICasAuditReportsManager manager = Resolve<ICasAuditReportsManager>())
                    {
                        switch (category)
                        {
                            case "Allergy": return (object)await manager.GetAllergyDetail(uniqueId, loginDefaults.PracticeId);
                            case "Diagnosis": return await manager.GetDiagnosisDetail(uniqueId);
                            case "Procedure": return await manager.GetProcedureDetail(uniqueId);
                            case "Order": return await manager.GetOrderDetail(uniqueId);
                            case "Medication": return await manager.GetMedicationDetail(uniqueId, auditEvent.ActionId);
                            case "Paq": return await manager.GetPaqDetail(auditEvent.Id, FromCasJson<EventPaqDetails>(details, EventPaqDetailContractResolver.Instance));
                        }
                    }
                    throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionUnknownAuditTypeFound, " " + category));
                });
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToGetAuditDetailInformation, ex.Message), ex);
            }
        }

        public async Task<DataTrail[]> GetDataTrail(Guid eventId, bool showStatus)
        {
            try
            {
                return await WithStatus(showStatus, async () =>
                {
                    using (IAuditReportsManager manager = Resolve<IAuditReportsManager>())
                    {
                        var items = await manager.GetDataTrail(eventId);
                        return items == null ? new DataTrail[0] : items.Select(x => new DataTrail(x.Location, x.Field, x.OldValue, x.NewValue, x.Description)).ToArray();
                    }
                });
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToGetAuditDetailInformation, ex.Message), ex);
            }
        }

        /// <summary>
        /// Tells whether the record was changed after it was written: its stored hash must match
        /// the hash of its values, its detail and its data trail. Null when the record has no hash.
        /// </summary>
        public Task<bool?> GetIsTampered(AuditEvent auditEvent, object auditDetail, DataTrail[] dataTrail, bool showStatus)
        {
            return Task.Run<bool?>(() =>
            {
                if (auditEvent == null || string.IsNullOrEmpty(auditEvent.HashCode))
                    return null;
                var hashProvider = Resolve<Model.Common.Cryptography.IHashProvider>();
                string content = JsonConvert.SerializeObject(new { auditEvent.Id, auditEvent.CategoryId, auditEvent.ActionId, auditEvent.EventMessage, auditEvent.EventTimestamp, auditEvent.CreatedBy, auditEvent.PersonId, auditEvent.EnterpriseId, Detail = auditDetail, DataTrail = dataTrail });
                return hashProvider.HashBytesToBase64(System.Text.Encoding.UTF8.GetBytes(content)) != auditEvent.HashCode;
            });
        }

        #endregion

        #region Helpers

        private static T FromCasJson<T>(string json, Newtonsoft.Json.Serialization.IContractResolver resolver)
        {
            return JsonConvert.DeserializeObject<T>(json, new JsonSerializerSettings { ContractResolver = resolver });
        }

        private T Resolve<T>()
        {
            return _container.Resolve<T>();
        }

        private void CheckUser()
        {
            if (userId <= 0 && _loggedInUser == null)
                throw new InvalidOperationException(Resources.ExceptionOperationWithoutUser);
        }

        private static async Task<T> WithStatus<T>(bool showStatus, Func<Task<T>> call)
        {
            StatusForm status = null;
            if (showStatus)
            {
                status = new StatusForm("Please wait...", false);
                status.CancelButton.Visible = false;
                status.Show();
            }
            try
            {
                return await call();
            }
            finally
            {
                status?.Dispose();
            }
        }

        public void Dispose()
        {
            try
            {
                StopTimer();
                _currentInstance = null;
            }
            catch (Exception ex)
            {
                throw new Exception(string.Format(CultureInfo.CurrentCulture, Resources.ExceptionFailedToDisposeAuditServiceHelper, ex.Message), ex);
            }
        }

        #endregion
    }
}
