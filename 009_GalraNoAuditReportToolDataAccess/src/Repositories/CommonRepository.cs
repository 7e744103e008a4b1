/*
 * Returns the system preference table of CoreDbContext as a composable query. It disposes the
 * injected context when the repository is disposed, so the query must be enumerated first.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class CommonRepository : ICommonRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;

        #endregion


        #region Constructors

        public CommonRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        #endregion

        #region ICommonRepository implementation

        public IQueryable<SystemPreference> GetSystemPreferences()
        {
            return m_Context.SystemPreferences;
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

            // The null check combined with the clearing below means only the first Dispose call
            // reaches the context.
            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }

        #endregion
    }
}
