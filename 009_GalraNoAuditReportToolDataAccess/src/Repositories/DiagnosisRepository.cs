/*
 * Builds one composable query that turns each patient diagnosis into a report-detail DTO.
 * Location, provider, severity and status names are pulled from their lookup tables by left joins.
 * Nothing runs until the caller enumerates the IQueryable, and that must happen before the
 * repository disposes its context.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Reads diagnoses for the report detail and owns the injected context, which it disposes.
    /// </summary>
    public class DiagnosisRepository : IDiagnosisRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;

        #endregion

        #region Constructors

        public DiagnosisRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        #endregion 

        #region IDiagnosisRepository implementation

        public IQueryable<PatientDiagnosisDto> GetDiagnosesForReportDetail()
        {
            // Each join is a left join (into … DefaultIfEmpty), so a diagnosis whose foreign key
            // is null or has no matching lookup row is still returned, with that name as null. The
            // lookup keys are cast to Guid? because the diagnosis columns are nullable and join
            // keys must have the same type. If a lookup table held two rows for one key, the
            // diagnosis would appear twice.
            return from pd in m_Context.PatientDiagnoses
                   join lm in m_Context.LocationMasterEntries on pd.location_id equals (Guid?)lm.location_id into lmGrouping
                   from lm in lmGrouping.DefaultIfEmpty()
                   join pm in m_Context.ProviderMasterEntries on pd.provider_id equals (Guid?)pm.provider_id into pmGrouping
                   from pm in pmGrouping.DefaultIfEmpty()
                   join ds in m_Context.DiagnosisSeverities on pd.severity_id equals (Guid?)ds.severity_id into dsGrouping
                   from ds in dsGrouping.DefaultIfEmpty()
                   join st in m_Context.DiagnosisStatuses on pd.status_id equals (Guid?)st.status_id into stGrouping
                   from st in stGrouping.DefaultIfEmpty()
                   select new PatientDiagnosisDto
                   {
                       // Members read from lm, pm, ds or st are translated into SQL columns of the
                       // outer-joined tables, so an unmatched lookup gives null rather than
                       // throwing.
                       uniq_id = pd.uniq_id,
                       icd9cm_code_id = pd.icd9cm_code_id,
                       date_onset_sympt = pd.date_onset_sympt,
                       date_diagnosed = pd.date_diagnosed,
                       date_resolved = pd.date_resolved,
                       location_name = lm.location_name,
                       provider_first_name = pm.first_name,
                       provider_last_name = pm.last_name,
                       severity_desc = ds.description,
                       status_desc = st.description,
                       note = pd.note,
                       modify_timestamp = pd.modify_timestamp
                   };
        }

        #endregion

        #region IDisposable implementation

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        protected virtual void Dispose(bool disposing)
        {
            if (!disposing)
            {
                return;
            }

            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }

        #endregion

    }
}
