/*
 * Reads enterprise rows through the repository and maps each to an Enterprise with its id, name
 * and a deleted flag. Two methods run on a task-pool thread and return only rows that pass the
 * IsNotDeleted filter, and one of them also applies a user filter. The third runs synchronously
 * for a list of ids. All three repeat the same mapping, so a change to the Enterprise fields needs
 * editing in each place.
 */
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Extensions;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.Core;
using System.Collections.Generic;
using System.Linq;
using System;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    public class EnterpriseEngine : IEnterpriseEngine
    {
        private IEnterpriseRepository m_EnterpriseRepository;

        public EnterpriseEngine(IEnterpriseRepository enterpriseRepository)
        {
            m_EnterpriseRepository = enterpriseRepository;
        }

        public Task<List<Enterprise>> GetAllEnterprises()
        {
            return Task.Factory.StartNew<List<Enterprise>>(() =>
               {
                   // Sorts by name before Distinct, then ToList executes the query on the worker
                   // thread.
                   var data = m_EnterpriseRepository.GetUserEnterprises().IsNotDeleted()
                                                       .OrderBy(x => x.enterprise_name).Distinct()
                                                       .ToList();
                   List<Enterprise> enterprises = new List<Enterprise>();
                   foreach (var item in data)
                   {
                       // IsDeleted is true only when delete_ind is "Y" in either case, e.g. "y"
                       // gives true and "N" gives false; a null delete_ind throws
                       // NullReferenceException.
                       enterprises.Add(new Enterprise()
                       {
                           Id = item.enterprise_id,
                           Name = item.enterprise_name,
                           IsDeleted = item.delete_ind.Equals("Y", StringComparison.OrdinalIgnoreCase)
                       });
                   }

                   return enterprises;
               });
        }

        public Task<List<Enterprise>> GetUserEnterprises(int userId)
        {
            return Task.Factory.StartNew<List<Enterprise>>(() =>
            {
                // Same query as GetAllEnterprises with the WithUserId filter added for userId.
                var data = m_EnterpriseRepository.GetUserEnterprises()
                                                    .IsNotDeleted()
                                                    .WithUserId(userId)
                                                    .OrderBy(x => x.enterprise_name).Distinct()
                                                    .ToList();
                List<Enterprise> enterprises = new List<Enterprise>();
                foreach (var item in data)
                {
                    enterprises.Add(new Enterprise()
                    {
                        Id = item.enterprise_id,
                        Name = item.enterprise_name,
                        IsDeleted = item.delete_ind.Equals("Y", StringComparison.OrdinalIgnoreCase)
                    });
                }

                return enterprises;
            });
        }

        public List<Enterprise> GetEnterprisesByIds(List<string> ids)
        {
            // A null list returns an empty result without touching the repository; an empty list
            // is still passed on to the query.
            if (ids == null)
            {
                return new List<Enterprise>();
            }

            // Unlike the other two methods, this uses GetEnterprises, applies no IsNotDeleted
            // filter and runs on the caller's thread, so deleted enterprises can come back with
            // IsDeleted set.
            var data = m_EnterpriseRepository.GetEnterprises()
                .WithEnterpriseIds(ids)
                .Distinct()
                .OrderBy(x => x.enterprise_name)
                .ToList();

            var enterprises = new List<Enterprise>();
            foreach (var item in data)
            {
                enterprises.Add(new Enterprise()
                {
                    Id = item.enterprise_id,
                    Name = item.enterprise_name,
                    IsDeleted = item.delete_ind.Equals("Y", StringComparison.OrdinalIgnoreCase)
                });
            }
            return enterprises;
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Being protected virtual, it can be overridden by subclasses. The repository is set to
        /// null after disposal, so repeated calls do nothing.
        /// </summary>
        protected virtual void Dispose(bool disposing)
        {
            if (disposing == false)
            {
                return;
            }
            if (m_EnterpriseRepository != null)
            {
                m_EnterpriseRepository.Dispose();
                m_EnterpriseRepository = null;
            }
        }
    }
}
