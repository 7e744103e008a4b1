using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.Contract.Manager;
using GalraNo.AuditReportTool.Contract.Option;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Options;
using GalraNo.AuditReportTool.Model.Requests;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Manager.AuditReport
{
    public class PersonManager : IPersonManager, IDisposable
    {
        #region Values

        private IPersonEngine m_PersonEngine;
        private readonly IOptionsFactory<PersonManagerOptionSet> m_OptionsFactory;

        #endregion
        #region constructor

        public PersonManager(IPersonEngine personEngine, IOptionsFactory<PersonManagerOptionSet> optionFactory)
        {
            m_PersonEngine = personEngine;
            m_OptionsFactory = optionFactory;
        }

        #endregion
        /// <summary>
        /// Looks up persons for the logged in user
        /// </summary>
        /// <param name="loggedInUser">The logged in user</param>
        /// <param name="criteria">The search criteria</param>
        /// <returns>List of persons</returns>
        public async Task<List<Person>> GetPersonLookup(ApiUser loggedInUser, PersonLookupRequest criteria)
        {
            // The chart, sharing, scoping and inclusion settings are the user's options.
            m_OptionsFactory.loggedInUser = loggedInUser;
            PersonManagerOptionSet options = m_OptionsFactory.Instance;

            return await m_PersonEngine.GetPersonLookup(loggedInUser, criteria, options.enterprise_chart_ind,
                options.patient_share_type, options.scoping_level, options.Add_to_Inclusion_List_from_Patient_Lookup);
        }

        #region Dispose

        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        [ExcludeFromCodeCoverage]
        private void Dispose(bool disposing)
        {
            if (!disposing)
            {
                return;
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
