/*
 * Returns a provider's details as deferred queries, one row per practice, taken either from the
 * provider's own practice rows or from every practice in the database. Both query the context the
 * repository owns. Disposing the repository disposes that context, so the queries must be
 * enumerated first.
 */
using System;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;
using GalraNo.AuditReportTool.DataAccess.Model;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Reads report-detail rows from the injected context, which it owns and disposes.
    /// </summary>
    public class ProviderRepository : IProviderRepository, IDisposable
    {
        private CoreDbContext m_Context;

        public ProviderRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        /// <summary>
        /// The provider once for each practice that has it in provider_practice_mstr; practice
        /// access, delete and attending flags come from that row.
        /// </summary>
        public IQueryable<ProviderDto> GetProviderDetails(Guid providerId)
        {
            // The inner join drops the provider entirely if it has no provider practice rows, and
            // an unknown providerId yields no rows at all.
            return from pm in m_Context.ProviderMasterEntries
                   where pm.provider_id == providerId
                   join ppm in m_Context.ProviderPracticeMasterEntries on pm.provider_id equals ppm.provider_id
                   select new ProviderDto
                   {
                       provider_id = pm.provider_id,
                       enterprise_id = ppm.enterprise_id,
                       practice_id = ppm.practice_id,
                       first_name = pm.first_name,
                       last_name = pm.last_name,
                       middle_name = pm.middle_name,
                       description = pm.description,
                       degree = pm.degree,
                       national_provider_id = pm.national_provider_id,
                       attending_ind = ppm.attending_ind,
                       delete_ind = ppm.delete_ind
                   };
        }

        /// <summary>
        /// The provider once for every practice, for enterprises whose providers are not limited to
        /// their practices; the flags come from provider_mstr.
        /// </summary>
        public IQueryable<ProviderDto> GetGlobalProviderDetails(Guid providerId)
        {
            // The second from is a cross join with no filter on enterprise. With five practices
            // across two enterprises, a matching provider yields five rows, each taking the
            // enterprise of its practice.
            return from pm in m_Context.ProviderMasterEntries
                   where pm.provider_id == providerId
                   from p in m_Context.Practices
                   select new ProviderDto
                   {
                       // Enterprise and practice ids come from the practice row. Every other
                       // field, including the two indicators, repeats the provider master values
                       // in each row.
                       provider_id = pm.provider_id,
                       enterprise_id = p.enterprise_id,
                       practice_id = p.practice_id,
                       first_name = pm.first_name,
                       last_name = pm.last_name,
                       middle_name = pm.middle_name,
                       description = pm.description,
                       degree = pm.degree,
                       national_provider_id = pm.national_provider_id,
                       attending_ind = pm.attending_ind,
                       delete_ind = pm.delete_ind
                   };
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// This method is private, so a subclass cannot extend the cleanup. With disposing false it
        /// does nothing, and the null check makes repeated calls harmless.
        /// </summary>
        private void Dispose(bool disposing)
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
