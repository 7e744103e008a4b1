/*
 * Returns the configured external systems sorted by name, mapped to ExternalSystem objects with
 * name, type and id. The query and mapping run on a task-pool thread through
 * Task.Factory.StartNew, so errors, including the productName argument check, appear only when the
 * task is awaited. Dispose releases the repository.
 */
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Common;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    public class ExternalSystemsEngine : IExternalSystemsEngine
    {
        private IExternalSystemsRepository m_ExternalSystemsRepository;

        public ExternalSystemsEngine(IExternalSystemsRepository externalSystemsRepository)
        {
            m_ExternalSystemsRepository = externalSystemsRepository;
        }

        /// <summary>
        /// Function to get external systems
        /// </summary>
        /// <param name="productName"></param>
        /// <returns></returns>
        public Task<List<ExternalSystem>> GetExternalSystems(string productName)
        {
            return Task.Factory.StartNew(() =>
            {
                Check.Argument.IsNotNull(productName, "productName");
                List<ExternalSystem> result = new List<ExternalSystem>();
                // OrderBy followed by ToList executes the query; an empty table gives an empty
                // list, not null.
                var externalsystems = m_ExternalSystemsRepository.GetExternalSystems().OrderBy(x => x.external_system_name).ToList();
                externalsystems.ForEach(x =>
                {
                    result.Add(new ExternalSystem()
                    {
                        ExternalSystemName = x.external_system_name,
                        ExternalSystemType = x.external_type,
                        Id = x.external_system_id,
                    });
                });

                return result;
            });
        }



        #region Dispose
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }

        [ExcludeFromCodeCoverage]
        protected virtual void Dispose(bool disposing)
        {
            if (disposing == false)
            {
                return;
            }
            // The field is set to null after disposal, so a second Dispose call does nothing, and
            // calling GetExternalSystems afterwards would dereference null.
            if (m_ExternalSystemsRepository != null)
            {
                m_ExternalSystemsRepository.Dispose();
                m_ExternalSystemsRepository = null;
            }
        }

        #endregion Dispose
    }
}
