using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.AuditReport;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Threading.Tasks;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    /// <summary>
    /// Engine for User Group object and its operations.
    /// </summary>
    /// <seealso cref="IUserGroupEngine" />
    public class UserGroupEngine : IUserGroupEngine, IDisposable
    {
        /// <summary>
        /// The user groups repository
        /// </summary>
        private IUserGroupRepository m_UserGroupsRepository;

        /// <summary>
        /// Initializes a new instance of the <see cref="UserGroupEngine"/> class.
        /// </summary>
        /// <param name="userGroupRepository">The user group repository.</param>
        public UserGroupEngine(IUserGroupRepository userGroupRepository)
        {
            m_UserGroupsRepository = userGroupRepository;
        }

        /// <summary>
        /// Gets the user groups of the connected user.
        /// </summary>
        /// <returns>The user groups, ordered by name.</returns>
        public Task<List<UserGroup>> GetUserGroups()
        {
            // StartNew runs the load on the default scheduler; an exception from the repository
            // surfaces when the returned task is awaited, not from this call.
            return Task.Factory.StartNew<List<UserGroup>>(() =>
            {
                // Ordering uses the default comparer for group_name on the returned sequence;
                // ToList below materialises it, so the repository query runs on the worker thread
                // started here, not on the caller's.
                var userGroups = m_UserGroupsRepository.GetUserGroups().OrderBy(x => x.group_name);
                var filteredUserGroups = new List<UserGroup>();
                userGroups.ToList().ForEach(x =>
                {
                    // A flag is true only for the exact string "Y"; lowercase "y", null, "N" or
                    // padded values like "Y " all map to false, since the comparison is ordinal
                    // and case-sensitive.
                    UserGroup userGroup = new UserGroup
                    {
                        EnterpriseId = x.enterprise_id,
                        PracticeId = x.practice_id,
                        Id = x.group_id,
                        Name = x.group_name,
                        Description = x.description,
                        IsMarketRestricted = (x.restrict_market_ind == "Y") ? true : false,
                        IsLocationRestricted = (x.restrict_location_ind == "Y") ? true : false,
                        IsPracticeRestricted = (x.restrict_practice_ind == "Y") ? true : false,
                        IsEmployerRestricted = (x.restrict_employer_ind == "Y") ? true : false,
                        IsPayerRestricted = (x.restrict_payer_ind == "Y") ? true : false,
                        IsDiagnosisRestricted = (x.restrict_diagnosis_ind == "Y") ? true : false
                    };
                    filteredUserGroups.Add(userGroup);
                });

                return filteredUserGroups;
            });
        }

        #region Dispose Pattern

        /// <summary>
        /// Performs application-defined tasks associated with freeing, releasing, or resetting unmanaged resources.
        /// </summary>
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        /// Releases unmanaged and - optionally - managed resources.
        /// </summary>
        /// <param name="disposing">if set to <c>true</c> to dispose managed resource.</param>
        [ExcludeFromCodeCoverage]
        private void Dispose(bool disposing)
        {
            // Without a finalizer, a false call only comes from elsewhere in the class and has
            // nothing to release.
            if (!disposing)
            {
                return;
            }

            // The null check plus nulling the field makes a second Dispose a no-op; any later
            // GetUserGroups call then throws NullReferenceException inside the task.
            if (m_UserGroupsRepository != null)
            {
                m_UserGroupsRepository.Dispose();
                m_UserGroupsRepository = null;
            }
        }

        #endregion
    }
}
