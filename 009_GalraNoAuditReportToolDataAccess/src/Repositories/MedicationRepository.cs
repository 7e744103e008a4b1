using System;
using GalraNo.AuditReportTool.DataAccess.Context;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Holds only the context and disposes it when the repository is disposed.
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

        #region IDisposable implementation

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// The field is cleared after disposal, so later calls return without doing anything.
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

        #endregion
    }
}
