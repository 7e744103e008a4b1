/*
 * Builds one composable query that turns patient lab orders into report-detail DTOs. The lab's
 * external system name and the location and ordering provider names are added through left joins.
 * The injected context is disposed with the repository, so the query must be enumerated first.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.DataAccess.Context;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Repositories
{
    /// <summary>
    /// Reads report-detail rows from the injected context and disposes it when the repository is disposed.
    /// </summary>
    public class LabOrderRepository : ILabOrderRepository, IDisposable
    {
        #region Member variables

        private CoreDbContext m_Context;

        #endregion

        #region Constructors

        public LabOrderRepository(CoreDbContext context)
        {
            m_Context = context;
        }

        #endregion

        #region ILabOrderRepository implementation

        public IQueryable<PatientLabOrderReportDto> GetOrdersForReportDetail()
        {
            // lab_id is a nullable int matched to external_system_id cast to int?, and the
            // location and ordering provider keys are matched as Guid?. Because each join is a
            // left join, an order with no lab, location or provider match is still returned, with
            // that name as null.
            return from lo in m_Context.PatientLabOrders
                   join es in m_Context.ExternalSystems on lo.lab_id equals (int?)es.external_system_id into esGrouping
                   from es in esGrouping.DefaultIfEmpty()
                   join lm in m_Context.LocationMasterEntries on lo.location_id equals (Guid?)lm.location_id into lmGrouping
                   from lm in lmGrouping.DefaultIfEmpty()
                   join pm in m_Context.ProviderMasterEntries on lo.ordering_provider equals (Guid?)pm.provider_id into pmGrouping
                   from pm in pmGrouping.DefaultIfEmpty()
                   select new PatientLabOrderReportDto
                   {
                       // Only these eight columns are selected, so the generated SQL reads no
                       // other column of the joined tables.
                       order_num = lo.order_num,
                       test_desc = lo.test_desc,
                       external_system_name = es.external_system_name,
                       location_name = lm.location_name,
                       ordering_provider_first_name = pm.first_name,
                       ordering_provider_last_name = pm.last_name,
                       ufo_num = lo.ufo_num,
                       ngn_status = lo.ngn_status
                   };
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

            if (m_Context != null)
            {
                m_Context.Dispose();
                m_Context = null;
            }
        }

        #endregion
    }
}
