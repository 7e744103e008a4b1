/*
 * Builds one deferred query of patient procedure rows for report detail. Each row gets its
 * location name and provider names, looked up by id, plus the modifiers, the twelve diagnosis
 * codes, units, amount and note copied as stored. Nothing is read until the query is enumerated,
 * which must happen before the repository disposes the context.
 */
using System;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
	/// <summary>
	/// Reads report-detail rows from the injected context, which it owns and disposes.
	/// </summary>
	public class ProcedureRepository : IProcedureRepository, IDisposable
    {
		/// <summary>
		/// The owned context is set once by the constructor, and Dispose sets it to null.
		/// </summary>
		private CoreDbContext m_Context;

		public ProcedureRepository(CoreDbContext context)
		{
			m_Context = context;
		}

        public IQueryable<PatientProcedureDto> GetProceduresForReportDetail()
        {
            // The master keys are cast to Guid? so they compare with the procedure's nullable ids.
            // With the left joins, a procedure whose location or provider id is null or unmatched
            // still appears, with those names null.
            return from pp in m_Context.PatientProcedures
                   join lm in m_Context.LocationMasterEntries on pp.location_id equals (Guid?)lm.location_id into lmGrouping
                   from lm in lmGrouping.DefaultIfEmpty()
                   join pm in m_Context.ProviderMasterEntries on pp.provider_id equals (Guid?)pm.provider_id into pmGrouping
                   from pm in pmGrouping.DefaultIfEmpty()
                   select new PatientProcedureDto
                   {
                       uniq_id = pp.uniq_id,
                       service_item_desc = pp.service_item_desc,
                       service_date = pp.service_date,
                       location_name = lm.location_name,
                       provider_first_name = pm.first_name,
                       provider_last_name = pm.last_name,
                       modifier_id_1 = pp.modifier_id_1,
                       modifier_id_2 = pp.modifier_id_2,
                       modifier_id_3 = pp.modifier_id_3,
                       modifier_id_4 = pp.modifier_id_4,
                       diagnosis_code_id_1 = pp.diagnosis_code_id_1,
                       diagnosis_code_id_2 = pp.diagnosis_code_id_2,
                       diagnosis_code_id_3 = pp.diagnosis_code_id_3,
                       diagnosis_code_id_4 = pp.diagnosis_code_id_4,
                       diagnosis_code_id_5 = pp.diagnosis_code_id_5,
                       diagnosis_code_id_6 = pp.diagnosis_code_id_6,
                       diagnosis_code_id_7 = pp.diagnosis_code_id_7,
                       diagnosis_code_id_8 = pp.diagnosis_code_id_8,
                       diagnosis_code_id_9 = pp.diagnosis_code_id_9,
                       diagnosis_code_id_10 = pp.diagnosis_code_id_10,
                       diagnosis_code_id_11 = pp.diagnosis_code_id_11,
                       diagnosis_code_id_12 = pp.diagnosis_code_id_12,
                       place_of_service = pp.place_of_service,
                       units = pp.units,
                       amount = pp.amount,
                       note = pp.note,
                       modify_timestamp = pp.modify_timestamp
                   };
        }

        /// <summary>
        /// Dispose(true) runs the cleanup, and SuppressFinalize tells the runtime not to finalize
        /// this object afterwards.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Disposal sets the field to null after disposing the context, so later calls to Dispose
        /// do nothing and this class never disposes the context twice.
        /// </summary>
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
	}
}
