/*
 * Returns the audit queue table of CoreDbContext as a composable query. It disposes the injected
 * context when the repository is disposed, so any query must be enumerated before that.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class AuditRepository : IAuditRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;

        #endregion

        #region Constructors

        public AuditRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        #endregion

        #region IAuditRepository implementation

        public IQueryable<AuditQueue> GetAuditQueues()
        {
            return m_Context.AuditQueues;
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

            if (m_Context == null)
            {
                return;
            }

            // Clearing the field makes a second Dispose call stop at the null check instead of
            // reaching the context again.
            m_Context.Dispose();
            m_Context = null;
        }

        #endregion
    }
}
