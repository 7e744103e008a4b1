/*
 * Returns the external systems table of CoreDbContext as a composable query, and disposes the
 * injected context when the repository is disposed.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class ExternalSystemsRepository : IExternalSystemsRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;

        #endregion

        #region Constructors

        public ExternalSystemsRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        #endregion

        #region IExternalSystemsRepository implementation

        public IQueryable<ExternalSystem> GetExternalSystems()
        {
            return m_Context.ExternalSystems;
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
            // The context is released only on the disposing path and only once, because the field
            // is cleared afterwards.
            if (disposing && m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }

        #endregion
    }
}
