/*
 * Returns enterprises from CoreDbContext as composable DTO queries, either all of them or per user
 * through security group membership. Neither query filters out deleted enterprises; delete_ind is
 * passed through for the caller to use. The injected context is disposed with the repository, so
 * results must be enumerated before then.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.DataAccess.Model;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    public class EnterpriseRepository : IEnterpriseRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;

        #endregion

        #region Constructors

        public EnterpriseRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        #endregion

        #region IEnterpriseRepository implementation

        public IQueryable<EnterpriseDto> GetEnterprises()
        {
            // One DTO per enterprise row. user_id is not set here and keeps its default value.
            return m_Context.Enterprises.Select(e => new EnterpriseDto()
            { 
                enterprise_id = e.enterprise_id,
                enterprise_name = e.enterprise_name,
                delete_ind = e.delete_ind
            });
        }

        public IQueryable<EnterpriseDto> GetUserEnterprises()
        {
#pragma warning disable 618
            var result = m_Context.UserGroupXrefs.Join(m_Context.SecurityGroups,
                                                       ugx => ugx.group_id,
                                                       sg => sg.group_id,
                                                       (ugx, sg) => new
                                                       {
                                                           sg.enterprise_id,
                                                           ugx.user_id
                                                       })
                                                 .Join(m_Context.Enterprises,
                                                      h => h.enterprise_id,
                                                      e => e.enterprise_id,
                                                      (h, e) => new EnterpriseDto()
                                                      {
                                                          enterprise_id = e.enterprise_id,
                                                          enterprise_name = e.enterprise_name,
                                                          delete_ind = e.delete_ind,
                                                          user_id = h.user_id
                                                      });
#pragma warning restore 618
            
            // Still an unexecuted query; the caller's filter on user_id is folded into the same
            // SQL.
            return result;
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
