using System;
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Holds no queries of its own; it only owns and disposes the injected context.
    /// </summary>
    public class ProviderRepository : IProviderRepository, IDisposable
    {
        private CoreDbContext m_Context;

        public ProviderRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Clearing the field after dispose makes repeated Dispose calls do nothing.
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
