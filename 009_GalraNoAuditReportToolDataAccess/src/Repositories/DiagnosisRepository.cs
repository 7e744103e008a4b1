using System;
using GalraNo.AuditReportTool.DataAccess.Context;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Holds only the context; its one job here is to dispose it.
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

        #region IDisposable implementation

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Repeated calls are harmless because the field is cleared after the first disposal.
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

        #endregion

    }
}
