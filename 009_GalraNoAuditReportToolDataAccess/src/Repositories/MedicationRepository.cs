/*
 * Builds one composable query that turns patient medications into report-detail DTOs. It adds drug
 * names, encounter description, location and prescriber through left joins. Nothing runs until the
 * caller enumerates it, and that must happen before the repository disposes its context.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Reads report-detail rows from the injected context and disposes it when the repository is disposed.
    /// </summary>
    public class MedicationRepository : IMedicationRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;

        #endregion
        
        #region Constructors

        public MedicationRepository(CoreDbContext context)
        {
            m_Context = context;
        }
        
        #endregion

        #region IMedicationRepository implementation

        public IQueryable<PatientMedicationAuditReportDto> GetMedicationsForReportDetail()
        {
            // medid is matched as decimal? and the other keys as Guid?, to line up with the
            // nullable medication columns. Every join is a left join, so a medication with no
            // drug, encounter note, location or provider match is kept, with those fields null. An
            // encounter with two EncounterNotes rows would make its medication appear twice.
            return from pm in m_Context.PatientMedications
                   join fm in m_Context.FdbMedications on pm.medid equals (decimal?)fm.medid into fmGrouping
                   from fm in fmGrouping.DefaultIfEmpty()
                   join en in m_Context.EncounterNotes on pm.enc_id equals (Guid?)en.enc_id into enGrouping
                   from en in enGrouping.DefaultIfEmpty()
                   join lm in m_Context.LocationMasterEntries on pm.location_id equals (Guid?)lm.location_id into lmGrouping
                   from lm in lmGrouping.DefaultIfEmpty()
                   join pr in m_Context.ProviderMasterEntries on pm.provider_id equals (Guid?)pr.provider_id into prGrouping
                   from pr in prGrouping.DefaultIfEmpty()
                   select new PatientMedicationAuditReportDto
                   {
                       // Drug names come from the joined medication table, and the encounter
                       // description comes from the encounter note. The prescription details (sig,
                       // quantity, refills, units, comment) are copied from the patient medication
                       // row unchanged.
                       uniq_id = pm.uniq_id,
                       brand_name = fm.brand_name,
                       generic_name = fm.generic_name,
                       encounter_description = en.description,
                       location_name = lm.location_name,
                       provider_first_name = pr.first_name,
                       provider_last_name = pr.last_name,
                       provider_degree = pr.degree,
                       start_date = pm.start_date,
                       date_stopped = pm.date_stopped,
                       sig_desc = pm.sig_desc,
                       rx_quantity = pm.rx_quantity,
                       rx_refills = pm.rx_refills,
                       rx_units = pm.rx_units,
                       rx_comment = pm.rx_comment
                   };
        }

        #endregion

        #region IDisposable implementation

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if (!disposing)
            {
                return;
            }

            // Disposing and clearing the field here means a later Dispose call leaves the context
            // alone.
            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }

        #endregion
    }
}
