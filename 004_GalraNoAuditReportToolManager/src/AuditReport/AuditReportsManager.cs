using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Model.AuditReport;
using static GalraNo.AuditReportTool.Model.Common.Check;
using GalraNo.AuditReportTool.Model.Common.Cryptography;
using GalraNo.AuditReportTool.Model.Core;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.AuditReportTool.Model.Results;
using GalraNo.Contract.Audit.Common;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    /// <summary>
    /// Fetches audit events, computes a hash over the whole result, writes an audit entry for each
    /// report run, and serves the detail records for single events.
    /// </summary>
    public class AuditReportsManager : IAuditReportsManager, IDisposable
    {
        #region Fields

        private IAuditReportsEngine m_AuditReportsEngine;
        private IEnterpriseEngine m_EnterpriseEngine;
        private IPracticeEngine m_PracticeEngine;
        private IAuditEngine m_AuditEngine;
        private readonly IHashProvider m_HashProvider;

        #endregion

        #region Constructor

        /// <summary>
        /// All engines and the hash provider come from the caller; Dispose later disposes and
        /// clears the four engines.
        /// </summary>
        public AuditReportsManager(IAuditReportsEngine auditReportsEngine, IEnterpriseEngine enterpriseEngine,
            IPracticeEngine practiceEngine, IAuditEngine auditEngine, IHashProvider hashProvider)
        {
            this.m_AuditReportsEngine = auditReportsEngine;
            this.m_EnterpriseEngine = enterpriseEngine;
            this.m_PracticeEngine = practiceEngine;
            this.m_AuditEngine = auditEngine;
            this.m_HashProvider = hashProvider;
        }
        #endregion

        #region IAuditReportsManager members

        /// <summary>
        /// Async method that fetches and returns the list of Audit events.
        /// Also geenrates an HashCode for the report.
        /// </summary>
        /// <param name="filterCriteria">Request with the filtering criteria.</param>
        /// <param name="loggedInUser">The User who requested for the audit events.</param>
        public async Task<AuditReportResult> GetAuditEvents(SearchAuditEvents filterCriteria, ApiUser loggedInUser)
        {
            Argument.IsNotNull(filterCriteria, "filterCriteria");

            string StringtoBeHashed = null;
            // The report hash depends on the order of this list, so the same events in a different
            // order give a different hash.
            List<AuditEvent> lstAuditEvents = await m_AuditReportsEngine.GetAuditEvents(filterCriteria);
            StringBuilder reportHashCodeString = new StringBuilder();

            // When the engine returns null, ReportHash stays null; an empty list or events with
            // empty hashes give an empty string instead.
            if (lstAuditEvents != null)
            {
                //Generate Report Hashcode
                lstAuditEvents.ForEach(x => reportHashCodeString.Append(x.HashCode));
                // The per-event hashes are joined with no separator, ASCII-encoded and hashed
                // again. For example, events hashed "ab" and "cd" give a hash of the bytes of
                // "abcd".
                StringtoBeHashed = String.IsNullOrEmpty(reportHashCodeString.ToString()) ? string.Empty : m_HashProvider.HashBytesToBase64(Encoding.ASCII.GetBytes(reportHashCodeString.ToString()));
            }
                             

            string filterDisplayString;
            // Builds the filter record and the display text together, so the audit entry and its
            // data trail describe the same filters.
            DataTrail[] filterDataTrail = CreateFilterDataTrailAndDisplayString(ReportsType.AuditLog.ToString(), filterCriteria, out filterDisplayString);

            // The audit entry is written on every run, including runs that return no events.
            m_AuditEngine.Audit(AuditAction.PrintAuditReport, loggedInUser, loggedInUser.FullName + " ran report " + filterDisplayString, filterDataTrail);

            return new AuditReportResult() { ReportHash = StringtoBeHashed, AuditEvents = lstAuditEvents };
        }

        /// <summary>
        /// Method to create the Datatrail and the Filter display information.
        /// </summary>
        /// <param name="reportName">Name of the report.</param>
        /// <param name="filterCriteria">The filter criteria request.</param>
        /// <param name="displayString">out string to pass the filter display info.</param>
        /// <returns>DataTrail[]</returns>
        private DataTrail[] CreateFilterDataTrailAndDisplayString(string reportName, SearchAuditEvents filterCriteria, out string displayString)
        {
            // The data trail and display lists are filled in the same order: enterprise, practice,
            // user, person, location, action, date.
            List<DataTrail> lstDataTrail = new List<DataTrail>();
            List<string> lstFilterDisplayString = new List<string>();

            #region Enterprise Filter

            if (filterCriteria.EnterpriseIds != null && filterCriteria.EnterpriseIds.Count > 0)
            {
                List<Enterprise> lstEnterprise = m_EnterpriseEngine.GetEnterprisesByIds(filterCriteria.EnterpriseIds);

                // This is a left join on the requested ids. A found enterprise shows its name, and
                // an id with no match shows the raw id. Order follows the request and duplicates
                // repeat. For example, ids [a, b] with only a found as "North" give "North, b".
                List<string> lstEnterpriseNames = filterCriteria.EnterpriseIds.GroupJoin(
                      lstEnterprise, // inner sequence
                      a => a, // outerKeySelector
                      b => b.Id, // innerKeySelector
                      (a, c) => new { a, c }) // resultSelector
                      .SelectMany(a => a.c.DefaultIfEmpty(),
                         (a, d) => d != null ? d.Name : a.a).ToList();

                if (lstEnterpriseNames.Count > 0)
                {
                    string strEnterprises = string.Join(", ", lstEnterpriseNames);
                    // Names can be blank, so a list that joins to whitespace is left out of the
                    // trail.
                    if (!string.IsNullOrWhiteSpace(strEnterprises))
                    {
                        lstDataTrail.Add(new DataTrail(String.Empty, FilterType.EnterpriseFilter.ToString(), string.Empty, strEnterprises, reportName));
                        lstFilterDisplayString.Add(("(" + FilterType.EnterpriseFilter.ToString() + "): " + strEnterprises));
                    }
                }
            }

            #endregion

            #region Practice Filter

            if (filterCriteria.PracticeIds != null && filterCriteria.PracticeIds.Count > 0)
            {
                List<Practice> listPractice = m_PracticeEngine.GetPracticesById(filterCriteria.PracticeIds);

                // Same left join as for enterprises: unmatched practice ids fall back to the id
                // text.
                List<string> lstPracticeNames = filterCriteria.PracticeIds.GroupJoin(
                     listPractice, // inner sequence
                     a => a, // outerKeySelector
                     b => b.Id, // innerKeySelector
                     (a, c) => new { a, c }) // resultSelector
                     .SelectMany(a => a.c.DefaultIfEmpty(),
                        (a, d) => d != null ? d.Name : a.a).ToList();

                if (lstPracticeNames.Count > 0)
                {
                    string strPractices = string.Join(", ", lstPracticeNames);
                    if (!string.IsNullOrWhiteSpace(strPractices))
                    {
                        lstDataTrail.Add(new DataTrail(String.Empty, FilterType.PracticeFilter.ToString(), string.Empty, strPractices, reportName));
                        lstFilterDisplayString.Add(("(" + FilterType.PracticeFilter.ToString() + "): " + strPractices));
                    }
                }
            }

            #endregion

            #region User Filter

            if (filterCriteria.UserIds != null && filterCriteria.UserIds.Count > 0)
            {
                // Ids are joined with "," and no space, unlike names, which use ", ".
                string strUserIds = string.Join<int>(",", filterCriteria.UserIds);
                lstDataTrail.Add(new DataTrail(String.Empty, FilterType.UserFilter.ToString(), string.Empty, strUserIds, reportName));
                lstFilterDisplayString.Add(("(" + FilterType.UserFilter.ToString() + "): " + strUserIds));
            }

            #endregion

            #region Person Filter

            if (filterCriteria.PersonIds != null && filterCriteria.PersonIds.Count > 0)
            {
                string strPersonIds = string.Join<Guid>(",", filterCriteria.PersonIds);
                lstDataTrail.Add(new DataTrail(String.Empty, FilterType.PersonFilter.ToString(), string.Empty, strPersonIds, reportName));
                lstFilterDisplayString.Add(("(" + FilterType.PersonFilter.ToString() + "): " + strPersonIds));
            }

            #endregion

            #region Location Filter

            if (filterCriteria.LocationIds != null && filterCriteria.LocationIds.Count > 0)
            {
                // A null entry in the list joins as an empty field, so [x, null] gives "x,".
                string strLocationIds = string.Join<Guid?>(",", filterCriteria.LocationIds);
                lstDataTrail.Add(new DataTrail(String.Empty, FilterType.LocationFilter.ToString(), string.Empty, strLocationIds, reportName));
                lstFilterDisplayString.Add(("(" + FilterType.LocationFilter.ToString() + "): " + strLocationIds));
            }

            #endregion

            #region Actions Filter

            if (filterCriteria.Actions != null && filterCriteria.Actions.Count > 0)
            {
                StringBuilder actionsStr = new StringBuilder();
                foreach (int action in filterCriteria.Actions)
                {
                    // Each int is cast to AuditAction; a value with no named member prints as the
                    // number.
                    actionsStr.Append((AuditAction)(action));
                    actionsStr.Append(",");
                }

                // Removes the trailing comma left by the loop, so [1, 2] gives "A,B" rather than
                // "A,B,".
                string strActions = actionsStr.ToString().TrimEnd(new char[] { ',' });

                lstDataTrail.Add(new DataTrail(String.Empty, FilterType.ActionFilter.ToString(), string.Empty, strActions, reportName));
                lstFilterDisplayString.Add(("(" + FilterType.ActionFilter.ToString() + "): " + strActions));
            }

            #endregion

            // The date entry is always added, even when neither date is set; it then reads " to ".
            // The dates use the current culture's format.
            string strDate = (filterCriteria.StartDate.HasValue ? filterCriteria.StartDate.ToString() : string.Empty)
               + " to " + (filterCriteria.EndDate.HasValue ? filterCriteria.EndDate.ToString() : string.Empty);

            lstDataTrail.Add(new DataTrail(String.Empty, FilterType.Date.ToString(), string.Empty, strDate, reportName));
            lstFilterDisplayString.Add(("(DateFilter): " + strDate));

            // Filter sections are joined with ",", the same separator used inside the id lists.
            displayString = string.Join(",", lstFilterDisplayString);
            return lstDataTrail.ToArray();
        }

        #region Event Info Modal

        #region Account Detail
        /// <summary>
        /// Get Account detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditAccountDetail> GetAccountDetail(Guid eventId)
        {
            // This group of detail methods validates the id through Argument, while the Allergy,
            // Diagnosis, Medication, Order and Procedure methods return null for an empty id.
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetAccountDetail(eventId);
        }
        #endregion

        #region Allergy Detail
        /// <summary>
        /// Gets the allergy detail.
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        /// <returns>Collection of Allergy Response</returns>
        public async Task<AuditAllergyDetail> GetAllergyDetail(Guid uniqueId, string practiceId)
        {
            // An empty id returns null without calling the engine.
            if (uniqueId == Guid.Empty)
            {
                return null;
            }
            return await m_AuditReportsEngine.GetAllergyDetail(uniqueId, practiceId);
        }

        #endregion

        #region ApplicationAccess Detail
        /// <summary>
        /// Get Application Access detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditApplicationAccessDetail> GetApplicationAccessDetail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetApplicationAccessDetail(eventId);
        }

        #endregion

        #region Diagnosis Detail
        /// <summary>
        /// Gets the Diagnosis detail.
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        public async Task<AuditDiagnosisDetail> GetDiagnosisDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
            {
                return null;
            }
            return await m_AuditReportsEngine.GetDiagnosisDetail(uniqueId);
        }

        #endregion

        #region Encounter Detail
        /// <summary>
        /// Get Encounter detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditEncounterDetail> GetEncounterDetail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetEncounterDetail(eventId);
        }

        #endregion

        #region ICS Detail
        /// <summary>
        /// Get ICS detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditIcsDetail> GetIcsDetail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetIcsDetail(eventId);
        }

        #endregion

        #region InterfaceHoldingTank Detail
        /// <summary>
        /// Get Interface Holding Tank detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditInterfaceHoldingTankDetail> GetInterfaceHoldingTankDetail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetInterfaceHoldingTankDetail(eventId);
        }

        #endregion

        #region Interoperability Detail
        /// <summary>
        /// Get Interoperability detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditInteroperabilityDetail> GetInteroperabilityDetail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetInteroperabilityDetail(eventId);
        }

        #endregion

        #region Medication Detail
        /// <summary>
        /// Gets the medication detail.
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        public async Task<AuditMedicationDetail> GetMedicationDetail(Guid uniqueId, AuditAction actionId)
        {
            if (uniqueId == Guid.Empty)
            {
                return null;
            }
            return await m_AuditReportsEngine.GetMedicationDetail(uniqueId, actionId);
        }

        #endregion

        #region Order Detail
        /// <summary>
        /// Gets the Order detail.
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        public async Task<AuditOrderDetail> GetOrderDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
            {
                return null;
            }
            return await m_AuditReportsEngine.GetOrderDetail(uniqueId);
        }

        #endregion

        #region EventPaqDetail
        /// <summary>
        /// Gets the event detail which has the type of paq event and also the unique id for the paq event
        /// </summary>
        /// <param name="eventId">Unique id of the audit event</param>
        /// <returns>EventPaqDetails object</returns>
        public Task<EventPaqDetails> GetEventPaqDetail(Guid eventId)
        {
            // No id check is done here; the engine's task is returned as is, without awaiting.
            return m_AuditReportsEngine.GetEventPaqDetail(eventId);
        }
        #endregion

        #region Paq Detail
        /// <summary>
        /// Get Paq detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditPaqDetail> GetPaqDetail(Guid eventId, EventPaqDetails eventPaqDetail)
        {
            // A missing paq detail returns null without calling the engine.
            if (eventPaqDetail == null || eventPaqDetail.UniqueId == null)
            {
                return null;
            }

            return await m_AuditReportsEngine.GetPaqDetail(eventId, eventPaqDetail);
        }

        #endregion

        #region PatientEducation Detail
        /// <summary>
        /// Get Patient Education detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditPatientEducationDetail> GetPatientEducationDetail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetPatientEducationDetail(eventId);
        }

        #endregion

        #region Procedure Detail
        /// <summary>
        /// Get Procedure detail for the audit event
        /// </summary>
        /// <param name="uniqueId">The unique identifier.</param>
        public async Task<AuditProcedureDetail> GetProcedureDetail(Guid uniqueId)
        {
            if (uniqueId == Guid.Empty)
            {
                return null;
            }
            return await m_AuditReportsEngine.GetProcedureDetail(uniqueId);
        }

        #endregion

        #region Rosetta Detail
        /// <summary>
        /// Get Rosettta detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditRosettaDetail> GetRosettaDetail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetRosettaDetail(eventId);
        }

        #endregion

        #region Security Detail
        /// <summary>
        /// Get Security detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditSecurityDetail> GetSecurityDetail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetSecurityDetail(eventId);
        }

        #endregion

        #region TemplateDetail
        /// <summary>
        /// Get Template detail for the audit event
        /// </summary>
        /// <param name="eventId">Unique Id of the audit event</param>
        public async Task<AuditTemplateDetail> GetTemplateDetail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetTemplateDetail(eventId);
        }

        #endregion

        #endregion

        #region DataTrail

        /// <summary>
        /// Gets the data trail.
        /// </summary>
        /// <param name="eventId">The event identifier.</param>
        public async Task<List<AuditDataTrailItem>> GetDataTrail(Guid eventId)
        {
            Argument.IsNotEmpty(eventId, "eventId");

            return await m_AuditReportsEngine.GetDataTrail(eventId);
        }

        #endregion

        #region GetUniqueIdFromChartSummary

        /// <summary>
        /// Gets the unique identifier from chart summary.
        /// </summary>
        /// <param name="eventId">The event identifier.</param>
        public Task<Guid> GetUniqueIdFromChartSummary(Guid eventId)
        {
            // As with GetEventPaqDetail, the id is not checked and the engine's task is returned
            // directly.
            return m_AuditReportsEngine.GetUniqueIdFromChartSummary(eventId);
        }

        #endregion

        #endregion

        #region IDisposable Members

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            // Managed engines are released only on an explicit Dispose, never from a finalizer
            // path.
            if (!disposing)
                return;

            // Each field is nulled after disposal, so repeated Dispose calls do nothing.
            if (m_AuditReportsEngine != null)
            {
                m_AuditReportsEngine.Dispose();
                m_AuditReportsEngine = null;
            }
            if (m_EnterpriseEngine != null)
            {
                m_EnterpriseEngine.Dispose();
                m_EnterpriseEngine = null;
            }
            if (m_PracticeEngine != null)
            {
                m_PracticeEngine.Dispose();
                m_PracticeEngine = null;
            }
            if (m_AuditEngine != null)
            {
                m_AuditEngine.Dispose();
                m_AuditEngine = null;
            }
        }
        #endregion
    }
}
