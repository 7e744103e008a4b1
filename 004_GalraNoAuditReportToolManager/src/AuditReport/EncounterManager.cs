/*
 * Fetches a patient's encounters only after checking that the patient is visible to the logged-in
 * user. The user is stored on the options factory, whose enterprise chart and patient share
 * settings feed the chart engine's restriction check. Only when that check returns patient details
 * does the encounter engine run, taking the enterprise-chart flag from those details. Dispose
 * releases the encounter, chart and person engines but not the options factory.
 */
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Contract.Option;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Options;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Model.Common;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    public class EncounterManager : IEncounterManager, IDisposable
    {
        /// <summary>
        /// Message handed to the restriction check for the case where the patient is restricted for
        /// this user.
        /// </summary>
        private const string AUTHORIZATION_ERROR_MESSAGE = "Patient is restricted for the current user.";

        #region Values

        private IEncounterEngine m_EncounterEngine;
        private readonly IOptionsFactory<EncounterOptionSet> m_OptionsFactory;
        private IChartEngine m_ChartEngine;
        private IPersonEngine m_PersonEngine;
        #endregion
        #region constructor

        public EncounterManager(IEncounterEngine encounterEngine, IChartEngine chartEngine, IPersonEngine personEngine, IOptionsFactory<EncounterOptionSet> optionFactory)
        {
            m_EncounterEngine = encounterEngine;
            m_ChartEngine = chartEngine;
            m_PersonEngine = personEngine;
            m_OptionsFactory = optionFactory;
        }

        #endregion
        /// <summary>
        /// Gets the patient encounters
        /// </summary>
        /// <param name="personId">The person identifier</param>
        /// <param name="encounterNumber">The encounter number</param>
        /// <param name="encFromDate">The encounter from date</param>
        /// <param name="encToDate">The encounter to date</param>
        /// <param name="loggedInUser">The logged in user</param>
        /// <returns>List of patient encounters</returns>
        public async Task<List<PatientEncounterSummary>> GetPatientEncounters(Guid personId, string encounterNumber,
            DateTime encFromDate, DateTime encToDate, ApiUser loggedInUser)
        {
            Model.Common.Check.Argument.IsNotEmpty(personId, nameof(personId));

            // The user is put on the factory before its Instance settings are read in the
            // restriction call below.
            m_OptionsFactory.loggedInUser = loggedInUser; 
            
            BasicPatientInformation patientDetails = m_ChartEngine.CheckPatientRestriction(personId,
                m_OptionsFactory.Instance.enterprise_chart_ind, m_OptionsFactory.Instance.patient_share_type,AUTHORIZATION_ERROR_MESSAGE, loggedInUser);
            // A null from the restriction check makes the method return null rather than an empty
            // list, and the encounter engine is never called.
            if (patientDetails == null)    
                return null;
                        
            // The enterprise-chart flag comes from the restriction result, so the encounter query
            // follows the same chart scope the check found.
            return await m_EncounterEngine.GetPatientEncounters(personId, encounterNumber,
                encFromDate, encToDate,loggedInUser, patientDetails.IsEnterpriseChart);
        }

        #region Dispose

        /// <summary>
        /// To Dispose the Extended_Class 
        /// </summary>
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// To Dispose the Extended_Class 
        /// </summary>
        [ExcludeFromCodeCoverage]
        private void Dispose(bool disposing)
        {
            // Engines are released only on an explicit Dispose call.
            if (!disposing)
            {
                return;
            }
            // Each engine field is set to null after disposal, so a second Dispose call skips it
            // instead of disposing it twice.
            if (m_EncounterEngine != null)
            {
                m_EncounterEngine.Dispose();
                m_EncounterEngine = null;
            }
            if (m_ChartEngine != null)
            {
                m_ChartEngine.Dispose();
                m_ChartEngine = null;
            }
            if (m_PersonEngine != null)
            {
                m_PersonEngine.Dispose();
                m_PersonEngine = null;
            }
        }
        #endregion
    }
}
