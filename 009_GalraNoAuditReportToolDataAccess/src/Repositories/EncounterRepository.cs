using System;
using System.Diagnostics.CodeAnalysis;
using GalraNo.AuditReportTool.DataAccess.Context;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Holds only the context and disposes it when the repository is disposed.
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

        #region IDisposable
        
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// After the first call the field is null, so later calls return without doing anything.
        /// </summary>
        [ExcludeFromCodeCoverage]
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
