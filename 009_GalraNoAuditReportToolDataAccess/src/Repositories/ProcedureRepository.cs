using System;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
	/// <summary>
	/// Holds no queries of its own; it only owns and disposes the injected context.
	/// </summary>
	public class ProcedureRepository : IProcedureRepository, IDisposable
    {
		private CoreDbContext m_Context;

		public ProcedureRepository(CoreDbContext context)
		{
			m_Context = context;
		}

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        
        /// <summary>
        /// Returns early when called from a finalizer path, because the context may already be
        /// finalized then.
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
