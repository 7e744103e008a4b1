using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Model;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Common.Cryptography;
using GalraNo.AuditReportTool.Model.Core;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.AuditReportTool.Model.Results;
using GalraNo.Audit.Cas.Authentication.Models;
using GalraNo.Contract.Audit.Common;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    /// <summary>
    /// Implementation of <see cref="ICasAuditReportsManager"/> class
    /// </summary>
    public class CasAuditReportsManager : ICasAuditReportsManager, IDisposable
    {
        #region Member Variables

        private ICasAuditReportsEngine m_CasAuditEngine;
        private readonly IHashProvider m_HashProvider;
        private IAuditEngine m_AuditEngine;
        private IEnterpriseEngine m_EnterpriseEngine;
        private IPracticeEngine m_PracticeEngine;

        #endregion

        #region Constructor

        public CasAuditReportsManager(ICasAuditReportsEngine casAuditEngine, IEnterpriseEngine enterpriseEngine, 
            IPracticeEngine practiceEngine, IAuditEngine auditEngine, IHashProvider hashProvider)
        {
            m_CasAuditEngine = casAuditEngine;
            m_AuditEngine = auditEngine;
            m_EnterpriseEngine = enterpriseEngine;
            m_PracticeEngine = practiceEngine;
            m_HashProvider = hashProvider;
        }

        #endregion

        #region Public Methods
        /// <summary>
        /// Gets Query Id from the cas api
        /// </summary>
        /// <param name="filterCriteria">The filter criteria</param>
        /// <param name="casAuthTokens">CAS AUthToken Object</param>
        /// <param name="invokeUrl">Invoke URL</param>
        /// <returns>Task object with the string as query id</returns>
        public async Task<string> GetQueryId(SearchAuditEvents filterCriteria, AuthResponse casAuthTokens, string invokeUrl)
        {
            Check.Argument.IsNotNull(filterCriteria, nameof(filterCriteria));

            return await m_CasAuditEngine.GetQueryId(filterCriteria, casAuthTokens, invokeUrl);
        }

        /// <summary>
        /// Gets Audit Events by Query Id from the cas api
        /// </summary>
        /// <param name="queryId">The query id</param>
        /// <param name="filterCriteria">The filter criteria</param>
        /// <param name="casAuthTokens">CAS AUthToken Object</param>
        /// <param name="invokeUrl">Invoke URL</param>
        /// <param name="pillingTime">polling time of auditEvents</param>
        /// <param name="loggedInUser">The logged in user</param>
        /// <returns>Task object with the list of audit events</returns>
        public async Task<AuditReportResult> GetAuditEventsByQueryId(string queryId, SearchAuditEvents filterCriteria, AuthResponse casAuthTokens, string invokeUrl, int pillingTime, ApiUser loggedInUser)
        {
            Check.Argument.IsNotNull(queryId, nameof(queryId));
            string hashCode = default;
            
            // The call is awaited before the audit entry is written, so a failed fetch throws and
            // no ViewAuditReport entry is recorded.
            List<AuditEvent> auditEvents = await m_CasAuditEngine.GetAuditEventsByQueryId(queryId, casAuthTokens, invokeUrl, pillingTime);
            StringBuilder reportHashCodeString = new StringBuilder();

            //Generate hash code for all audit events
            if (auditEvents != null)
            {
                // Hashes are concatenated in list order, so the same events returned in a
                // different order give a different report hash.
                auditEvents.ForEach(x => reportHashCodeString.Append(x.HashCode));
                // When no event carries a hash, or the list is empty, ReportHash is an empty
                // string rather than a hash of nothing; when the engine returns null it stays
                // null.
                hashCode = string.IsNullOrEmpty(reportHashCodeString.ToString())?string.Empty: m_HashProvider.HashBytesToBase64(Encoding.ASCII.GetBytes(reportHashCodeString.ToString()));
            }

            //Audit data trail objects
            DataTrail[] dataTrails = CreateFilterDataTrailAndDisplayString("AuditLog", filterCriteria, out string displayString);

            // loggedInUser is not checked for null; a null user throws here after the events have
            // already been fetched.
            m_AuditEngine.Audit(AuditAction.ViewAuditReport, loggedInUser,
                loggedInUser.FullName + " ran report " + displayString, dataTrails);

            return new AuditReportResult
            {
                ReportHash = hashCode,
                AuditEvents = auditEvents
            };
        }

        /// <summary>
        /// Builds one DataTrail per non-empty filter plus an always-present date entry, and a
        /// matching display string used in the audit message.
        /// </summary>
        private DataTrail[] CreateFilterDataTrailAndDisplayString(string reportName, SearchAuditEvents filterCriteria, out string displayString)
        {
            List<DataTrail> dataTrails = new List<DataTrail>();
            List<string> displayStrings = new List<string>();
            string auditValue;

            if (filterCriteria.EnterpriseIds != null && filterCriteria.EnterpriseIds.Count > 0)
            {
                List<Enterprise> enterprises = m_EnterpriseEngine.GetEnterprisesByIds(filterCriteria.EnterpriseIds);

                // A left join keeps every requested id in request order; an id with no matching
                // enterprise is shown as the raw id instead of being dropped. For example, ids
                // "A","B" with only "A" found as "North" give "North, B".
                List<string> enterpriseName = (from q in filterCriteria.EnterpriseIds
                    join p in enterprises on q equals p.Id
                        into ens
                    from an in ens.DefaultIfEmpty()
                    select an == null ? q : an.Name).ToList();
                if (enterpriseName.Count > 0)
                {
                    string value = string.Join(", ", enterpriseName);
                    // Guards against ids or names that are blank, which would otherwise add an
                    // empty filter entry.
                    if (!string.IsNullOrWhiteSpace(value))
                    {
                        dataTrails.Add(new DataTrail(string.Empty, "EnterpriseFilter", string.Empty, value, reportName));
                        displayStrings.Add("(EnterpriseFilter): " + value);
                    }
                }
            }

            if (filterCriteria.PracticeIds != null && filterCriteria.PracticeIds.Count > 0)
            {
                List<Practice> practices = m_PracticeEngine.GetPracticesById(filterCriteria.PracticeIds);

                // Same left join as for enterprises: unmatched practice ids appear as the id
                // itself so the trail still lists every requested filter.
                List<string> practiceName = (from q in filterCriteria.PracticeIds
                    join p in practices on q equals p.Id
                        into ens
                    from an in ens.DefaultIfEmpty()
                    select an == null ? q : an.Name).ToList();
                if (practiceName.Count > 0)
                {
                    string value = string.Join(", ", practiceName);
                    if (!string.IsNullOrWhiteSpace(value))
                    {
                        dataTrails.Add(new DataTrail(string.Empty, "PracticeFilter", string.Empty, value, reportName));
                        displayStrings.Add("(PracticeFilter): " + value);
                    }
                }
            }

            if (filterCriteria.UserIds != null && filterCriteria.UserIds.Count > 0)
            {
                // User, person and location lists are joined with "," and no space, unlike the ",
                // " used for enterprise and practice names.
                string value = string.Join<int>(",", filterCriteria.UserIds);
                dataTrails.Add(new DataTrail(string.Empty, "UserFilter", string.Empty, value, reportName));
                displayStrings.Add("(UserFilter): " + value);
            }
            if (filterCriteria.PersonIds != null && filterCriteria.PersonIds.Count > 0)
            {
                string value = string.Join<Guid>(",", filterCriteria.PersonIds);
                dataTrails.Add(new DataTrail(string.Empty, "PersonFilter", string.Empty, value, reportName));
                displayStrings.Add("(PersonFilter): " + value);
            }
            if (filterCriteria.LocationIds != null && filterCriteria.LocationIds.Count > 0)
            {
                // A null location id is written as an empty item, so { null, X } becomes ",X".
                string value = string.Join<Guid?>(",", filterCriteria.LocationIds);
                dataTrails.Add(new DataTrail(string.Empty, "LocationFilter", string.Empty, value, reportName));
                displayStrings.Add("(LocationFilter): " + value);
            }
            if (filterCriteria.Actions != null && filterCriteria.Actions.Count > 0)
            {
                StringBuilder tempStringBuilder = new StringBuilder();
                string value;
                foreach (var action in filterCriteria.Actions)
                {
                    // Each action value is cast to AuditAction, so a defined value prints its enum
                    // name and an undefined one prints its number.
                    tempStringBuilder.Append((AuditAction)action);
                    tempStringBuilder.Append(",");
                }
                // Drops the trailing comma left by the loop; "View,Edit," becomes "View,Edit".
                value = tempStringBuilder.ToString().TrimEnd(',');
                dataTrails.Add(new DataTrail(string.Empty, "ActionFilter", string.Empty, value, reportName));
                displayStrings.Add("(ActionFilter): " + value);
            }
            
            // The date entry is always added, even with no dates, in which case the value is " to
            // ". ToString on the nullable uses the current culture.
            auditValue = (!filterCriteria.StartDate.HasValue ? string.Empty : filterCriteria.StartDate.ToString()) + " to " + (!filterCriteria.EndDate.HasValue ? string.Empty : filterCriteria.EndDate.ToString());
            dataTrails.Add(new DataTrail(string.Empty, "Date", string.Empty, auditValue, reportName));
            displayStrings.Add("(DateFilter): " + auditValue);
            
            // Filter entries are joined with "," in the order they were added: enterprise,
            // practice, user, person, location, action, then date.
            displayString = string.Join(",", displayStrings);

            return dataTrails.ToArray();
        }

        /// <summary>
        /// Gets Cas authentication setting
        /// </summary>
        /// <returns>Task object with AwsSecretsModel</returns>
        public async Task<AwsSecretsModel> GetCasAuthenticationSetting()
        {
            return await m_CasAuditEngine.GetCasAuthenticationSetting();
        }

        /// <summary>
        /// Get Release Mode for CAS services
        /// </summary>
        /// <returns>ReleaseMode</returns>
        public async Task<int> GetCasReleaseMode()
        {
            return await m_CasAuditEngine.GetCasReleaseMode();
        }

        /// <summary>
        /// To get/update the options from Application Parameter database
        /// </summary>
        /// <param name="appName">Application Name</param>
        /// <param name="instanceName">Instance name (E.g. web farm)</param>
        /// <returns>Collection of AppParam as Dictionary</returns>
        public async Task<Dictionary<string, string>> ConfigurationOptions(string appName, string instanceName)
        {
            return await m_CasAuditEngine.ConfigurationOptions(appName, instanceName);
        }

        /// <summary>
        /// To get Allergy data
        /// </summary>
        /// <param name="uniqueId">unique id</param>
        /// <param name="practiceId">practice id, to check status of <paramref name="uniqueId"/> having rxcui_ind as true.</param>
        /// <returns>AllergyDetail object</returns>
        public async Task<AuditAllergyDetail> GetAllergyDetail(Guid uniqueId, string practiceId)
        {
            // An empty id returns null without calling the engine, so callers must handle a null
            // detail.
            if (uniqueId == Guid.Empty)
                return null;

            return await m_CasAuditEngine.GetAllergyDetail(uniqueId, practiceId);
        }

        /// <summary>
        /// To get diagnosis detail
        /// </summary>
        /// <param name="uniqueId">unique id of the encounter_diagnosis_icd table</param>
        /// <returns>DiagnosisDetail object</returns>
        public async Task<AuditDiagnosisDetail> GetDiagnosisDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
                return null;
            return await m_CasAuditEngine.GetDiagnosisDetail(uniqueId);
        }

        /// <summary>
        /// To get procedure detail
        /// </summary>
        /// <param name="uniqueId">unique id of the encounter_procedure table</param>
        /// <returns>ProcedureDetail object</returns>
        public async Task<AuditProcedureDetail> GetProcedureDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
                return null;
            return await m_CasAuditEngine.GetProcedureDetail(uniqueId);
        }

        /// <summary>
        /// To get order detail
        /// </summary>
        /// <param name="uniqueId">unique id of the encounter order table</param>
        /// <returns>OrderDetail object</returns>
        public async Task<AuditOrderDetail> GetOrderDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
                return null;
            return await m_CasAuditEngine.GetOrderDetail(uniqueId);
        }

        /// <summary>
        /// To get medication detail
        /// </summary>
        /// <param name="uniqueId">unique id of the med table</param>
        /// <param name="actionId">Action Id of the event. Whether it is Med Administration or Med Ordering</param>
        /// <returns>MedicationDetail object</returns>
        public async Task<AuditMedicationDetail> GetMedicationDetail(Guid uniqueId, AuditAction actionId)
        {
            if (uniqueId == Guid.Empty)
                return null;
            return await m_CasAuditEngine.GetMedicationDetail(uniqueId, actionId);
        }

        /// <summary>
        /// To get PAQ detail
        /// </summary>
        /// <param name="eventId">Event Id to get PAQ details</param>
        /// <param name="eventPaqDetail">PAQ details of the event</param>
        /// <returns>PatientAuditQuestionnaireDetail object</returns>
        public async Task<AuditPaqDetail> GetPaqDetail(Guid eventId, EventPaqDetails eventPaqDetail)
        {
            // Returns null when either the details object or its UniqueId is null; eventId itself
            // is not checked.
            if (eventPaqDetail?.UniqueId == null)
                return null;
            return await m_CasAuditEngine.GetPaqDetail(eventId, eventPaqDetail);
        }

        #endregion

        #region IDisposable Support

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            // Only the CAS engine is released here; the other engines and the hash provider are
            // left to their owner.
            if (!disposing)
            {
                return;
            }

            if (m_CasAuditEngine != null)
            {
                m_CasAuditEngine.Dispose();
                // Clearing the field makes a second Dispose call skip the engine instead of
                // disposing it twice.
                m_CasAuditEngine = null;
            }
        }

        #endregion
    }
}
