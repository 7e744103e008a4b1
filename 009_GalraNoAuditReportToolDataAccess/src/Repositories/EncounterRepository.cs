/*
 * Builds one composable query that turns each patient encounter into a report-detail DTO. It adds
 * the location name and the rendering and referring provider names through left joins. The lock
 * flag is computed per row inside the same SQL. The caller enumerates the IQueryable, and must do
 * so before the repository disposes its context.
 */
using System;
using System.Linq;
using System.Diagnostics.CodeAnalysis;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Reads report-detail rows from the injected context and disposes it when the repository is disposed.
    /// </summary>
    public class EncounterRepository : IEncounterRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;

        #endregion

        #region Constructors

        public EncounterRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        #endregion

        #region IEncounterRepository implementation

        /// <summary>
        /// Encounters with location and provider names; lock_ind comes from the database function
        /// fn_is_encounter_Locked.
        /// </summary>
        public IQueryable<PatientEncounterDto> GetPatientEncounters()
        {
            // ProviderMasterEntries is joined twice under separate aliases: rp for the rendering
            // provider and fp for the referring provider. Both joins are left joins on nullable
            // Guid keys, so an encounter without either provider or location is kept, with the
            // missing name as null. Provider names come from the description column.
            return from pe in m_Context.PatientEncounters
                   join lm in m_Context.LocationMasterEntries on pe.location_id equals (Guid?)lm.location_id into lmGrouping
                   from lm in lmGrouping.DefaultIfEmpty()
                   join rp in m_Context.ProviderMasterEntries on pe.rendering_provider_id equals (Guid?)rp.provider_id into rpGrouping
                   from rp in rpGrouping.DefaultIfEmpty()
                   join fp in m_Context.ProviderMasterEntries on pe.refer_provider_id equals (Guid?)fp.provider_id into fpGrouping
                   from fp in fpGrouping.DefaultIfEmpty()
                   select new PatientEncounterDto
                   {
                       // Every column except the three names and lock_ind is copied straight from
                       // the encounter row. Because lock_ind is a database function call inside
                       // the projection, the whole projection has to be translated into SQL rather
                       // than evaluated in memory.
                       enc_id = pe.enc_id,
                       enterprise_id = pe.enterprise_id,
                       practice_id = pe.practice_id,
                       person_id = pe.person_id,
                       enc_nbr = pe.enc_nbr,
                       enc_timestamp = pe.enc_timestamp,
                       enc_timestamp_tz = pe.enc_timestamp_tz,
                       enc_status = pe.enc_status,
                       location_id = pe.location_id,
                       location_name = lm.location_name,
                       rendering_provider_id = pe.rendering_provider_id,
                       rendering_provider_name = rp.description,
                       refer_provider_id = pe.refer_provider_id,
                       refer_provider_name = fp.description,
                       checkin_datetime = pe.checkin_datetime,
                       checkin_datetime_tz = pe.checkin_datetime_tz,
                       checkout_datetime = pe.checkout_datetime,
                       checkout_datetime_tz = pe.checkout_datetime_tz,
                       lock_ind = CoreDbContext.IsEncounterLocked(pe.enc_id),
                       print_stmt_ind = pe.print_stmt_ind,
                       sens_encounter_ind = pe.sens_encounter_ind,
                       sens_suppress_portal_ind = pe.sens_suppress_portal_ind,
                       sens_suppress_outreach_ind = pe.sens_suppress_outreach_ind
                   };
        }

        #endregion

        #region IDisposable
        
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

            // After the context is disposed and cleared, a repeated call skips it.
            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }

        #endregion
    }
}
