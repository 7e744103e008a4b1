/*
 * Reads practices from the practice repository and returns them either as PracticeDto rows or as
 * mapped Practice models. The enterprise-id and user lookups drop deleted practices and sort by
 * name. The single-id detail lookup also drops deleted practices and returns null when none
 * matches. The id-list lookup does not filter out deleted practices and returns an empty list for
 * a null list. The enterprise-id and detail queries run asynchronously through EF Core, the user
 * lookup runs synchronously inside a started task, and the id-list lookup runs synchronously on
 * the caller. Disposing the engine disposes the repository.
 */
using Microsoft.EntityFrameworkCore;
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.DataAccess.Extensions;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Dto;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{   
    public class PracticeEngine : IPracticeEngine
    {
        /// <summary>
        /// Not readonly because Dispose sets it to null, which stops a second Dispose call from
        /// disposing it again.
        /// </summary>
        private IPracticeRepository m_PracticeRepository;

        /// <summary>
        /// Intializes a new instance of PracticeEngine
        /// </summary>
        /// <param name="practiceRepository">IPracticeRepository</param>
        public PracticeEngine(IPracticeRepository practiceRepository)
        {
            m_PracticeRepository = practiceRepository;
        }
        
        /// <summary>
        /// Gets a list of PracticeDto containing practices from corresponding enterprises
        /// </summary>
        /// <param name="enterpriseIds">List of string</param>
        /// <returns>List of PracticeDto</returns>
        public async Task<List<PracticeDto>> GetPracticesByEnterpriseIds(List<string> enterpriseIds)
        {

            // enterpriseIds must not be null because ToArray is called on it. The rows are
            // returned as-is, with no mapping.
            var result = await m_PracticeRepository.GetPractices()
                .IsNotDeleted()
                .WithEnterpriseIds(enterpriseIds.ToArray())
                .OrderBy(x => x.practice_name)
                .Distinct()
                .ToListAsync();

            return result;
        }


        /// <summary>
        /// Get information about specific practice from the practice repo
        /// </summary>
        /// <param name="practiceId">Practice Id</param>
        /// <returns>Practice Object</returns>
        public async Task<Practice> GetPracticeDetails(string practiceId)
        {
            // A null or blank id throws before any query runs.
            Check.Argument.IsNotNullOrWhiteSpace(practiceId, nameof(practiceId));

            var practiceInfo = await m_PracticeRepository.GetPractices()
                .IsNotDeleted()
                .WithPracticeId(practiceId, false)
                .FirstOrDefaultAsync();

            // Null means no non-deleted practice has this id.
            if (practiceInfo == null)
            {
                return null;
            }

            // delete_ind is converted through DatabaseValueResolver.StringToBoolean; every other
            // field is copied unchanged.
            return new Practice
            {
                Id = practiceInfo.practice_id,
                Name = practiceInfo.practice_name,
                EnterpriseId = practiceInfo.enterprise_id,
                IsDeleted = DatabaseValueResolver.StringToBoolean(practiceInfo.delete_ind),
                DefaultLabId = practiceInfo.def_lab_id,
                DefaultRadiologyId = practiceInfo.def_rad_id,
                DefaultRegistryId = practiceInfo.def_registry_id,
                NationalProviderId = practiceInfo.national_provider_id,
                AddressLine1 = practiceInfo.address_line_1,
                Phone = practiceInfo.phone,
                AddressLine2 = practiceInfo.address_line_2,
                City = practiceInfo.city,
                State = practiceInfo.state,
                Zip = practiceInfo.zip,
                Fax = practiceInfo.fax,
                AssociationId = practiceInfo.association_id
            };
        }

        /// <summary>
        /// Retrieves the practice information based on the list of practice id
        /// </summary>
        /// <param name="ids">List of practice ids</param>
        /// <returns>list</returns>
        public List<Practice> GetPracticesById(List<string> ids)
        {
            List<Practice> results = new List<Practice>();

            // A null list yields an empty result rather than an exception. Deleted practices are
            // not excluded here, so IsDeleted can be true.
            if (ids != null)
            {
                // ToList runs the query before the rows are mapped in memory.
                m_PracticeRepository.GetPractices()
                    .WithPracticeIds(ids)
                    .Distinct()
                    .OrderBy(x => x.practice_name)
                    .ToList()
                    .ForEach(b =>
                    {
                        results.Add(new Practice
                        {
                            Id = b.practice_id,
                            Name = b.practice_name,
                            EnterpriseId = b.enterprise_id,
                            IsDeleted = DatabaseValueResolver.StringToBoolean(b.delete_ind),
                            DefaultLabId = b.def_lab_id,
                            DefaultRadiologyId = b.def_rad_id,
                            DefaultRegistryId = b.def_registry_id,
                            NationalProviderId = b.national_provider_id,
                            AddressLine1 = b.address_line_1,
                            Phone = b.phone,
                            AddressLine2 = b.address_line_2,
                            City = b.city,
                            State = b.state,
                            Zip = b.zip,
                            Fax = b.fax,
                            AssociationId = b.association_id
                        });
                    });
            }

            return results;
        }

        /// <summary>
        /// Runs on a started task, so a null enterpriseIds faults the task rather than throwing at
        /// the call.
        /// </summary>
        public Task<List<PracticeDto>> GetUserPractices(List<string> enterpriseIds, string practiceNameFilter, int userId)
        {
            return Task.Factory.StartNew(() =>
            {
                var query = m_PracticeRepository.GetUserPractices()
                    .IsNotDeleted()
                    .WithEnterpriseIds(enterpriseIds.ToArray())
                    .WithUserId(userId)
                    .Distinct();

                // A null or empty filter skips name filtering; otherwise a substring match
                // applies, so "North" keeps "North Clinic".
                if(!string.IsNullOrEmpty(practiceNameFilter))
                {
                    query = query.Where(x => x.practice_name.Contains(practiceNameFilter));
                }

                return query.OrderBy(y => y.practice_name).ToList();
            });
        }

        /// <summary>
        /// Clean up the instance
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Clean up the instance of PracticeEngine
        /// </summary>
        /// <param name="disposing">True when called from Dispose</param>
        protected virtual void Dispose(bool disposing)
        {
            // Only the explicit Dispose path releases the repository.
            if (!disposing)
            {
                return;
            }

            // Setting the field to null after disposing means a repeated Dispose call does
            // nothing.
            if (m_PracticeRepository != null)
            {
                m_PracticeRepository.Dispose();
                m_PracticeRepository = null;
            }
        }
    }
}
