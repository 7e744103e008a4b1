/*
 * Builds a deferred query of signoff history rows for auditing, each joined to its provider's
 * name, over a database context that the repository owns and disposes. The query runs only when it
 * is enumerated, so callers must consume it before disposing the repository.
 */
using System;
using System.Linq;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
	public class PaqRepository : IPaqRepository, IDisposable
	{
		private CoreDbContext m_Context;

		public PaqRepository(CoreDbContext context)
		{
			m_Context = context;
		}

		public IQueryable<PaqSignoffHistoryDto> GetPaqSignoffHistoriesForAudit()
		{
			// This is a left join, so a history row whose provider_id matches no provider entry is
			// still returned, with both provider names null.
			return
				(from psh in m_Context.PaqSignoffHistories
					join pme in m_Context.ProviderMasterEntries on psh.provider_id equals pme.provider_id into
						pmeGrouping
					from pme in pmeGrouping.DefaultIfEmpty()
					select new PaqSignoffHistoryDto()
					{
						unique_id = psh.unique_id,
						item_type = psh.item_type,
						item_name = psh.item_name,
						signoff_desc = psh.signoff_desc,
						provider_first_name = pme.first_name,
						provider_last_name = pme.last_name,
						modify_timestamp = psh.modify_timestamp
					});
		}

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
	}
}
