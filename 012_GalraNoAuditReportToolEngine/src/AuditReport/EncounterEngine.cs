/*
 * Turns a person's stored encounters into PatientEncounterSummary objects and counts them. Both
 * are scoped to the calling user's enterprise and, unless an enterprise-wide chart is requested,
 * to that user's practice. Both public queries start from the same repository call and apply the
 * same person, enterprise and practice filters, so a change to the scoping in one should be
 * mirrored in the other. The list query runs on a task-pool thread and also narrows by encounter
 * number and an inclusive date window. The count query uses Entity Framework's CountAsync on the
 * broader set.
 */
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Extensions;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Login;
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Threading.Tasks;
using Microsoft.EntityFrameworkCore;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    public class EncounterEngine : IEncounterEngine
    {
        /// <summary>
        /// Source of every encounter query here; Dispose sets it to null, after which the query
        /// methods would dereference null.
        /// </summary>
        private IEncounterRepository m_EncounterRepository;
        private ILocationRepository m_LocationRepository;

        public EncounterEngine(IEncounterRepository repo, ILocationRepository locationRepository)
        {
            m_EncounterRepository = repo;
            m_LocationRepository = locationRepository;
        }

        /// <summary>
        /// Function to get patient encounters
        /// </summary>
        /// <param name="personId"></param>
        /// <param name="encounterNumber"></param>
        /// <param name="encFromDate"></param>
        /// <param name="encToDate"></param>
        /// <param name="loggedInUser"></param>
        /// <param name="isEnterpriseChart"></param>
        /// <returns></returns>
        public Task<List<PatientEncounterSummary>> GetPatientEncounters(Guid personId, string encounterNumber, DateTime encFromDate, DateTime encToDate, ApiUser loggedInUser, bool isEnterpriseChart)
        {
            // The work runs inside Task.Factory.StartNew, so any exception thrown below, such as
            // from the argument check or number parsing, surfaces only when the returned task is
            // awaited or inspected.
            return Task.Factory.StartNew<List<PatientEncounterSummary>>(() =>
            {
                Check.Argument.IsNotEmpty(personId, "personId");
                List<PatientEncounterSummary> result = new List<PatientEncounterSummary>();
                // The chain stays an unexecuted query until Count or ToList below. When
                // isEnterpriseChart is true, null is passed as the practice id in place of the
                // user's PracticeId. loggedInUser must not be null.
                var encounters = m_EncounterRepository.GetPatientEncounters()
                    .WithPersonId(personId)
                    .WithEnterpriseId(loggedInUser.EnterpriseId)
                    .WithPracticeId(isEnterpriseChart ? null : loggedInUser.PracticeId);

                if (!String.IsNullOrEmpty(encounterNumber))
                {
                    // Parses the text into a decimal to match enc_nbr, e.g. "1005" becomes 1005m.
                    // Non-numeric text throws FormatException, and null or empty text skips this
                    // filter entirely.
                    var encNo = Convert.ToDecimal(encounterNumber);
                    encounters = encounters.Where(x => x.enc_nbr == encNo);
                }

                // Both bounds are inclusive, so an encounter stamped exactly at encToDate is kept;
                // results are sorted oldest first.
                encounters = encounters.Where(x => x.enc_timestamp >= encFromDate
                        && x.enc_timestamp <= encToDate).OrderBy(y=>y.enc_timestamp);


                // When nothing matches, the empty list is returned rather than null.
                if (encounters != null && encounters.Count() > 0)
                {
                    // ToList executes the query, then each row is mapped in timestamp order.
                    encounters.ToList().ForEach(b =>
                    {
                        // EncounterNumber narrows the decimal with Convert.ToInt32, which rounds a
                        // fractional value to the nearest even integer and throws
                        // OverflowException outside the int range.
                        result.Add(new PatientEncounterSummary()
                        {
                            Id = b.enc_id,
                            EnterpriseId = b.enterprise_id,
                            PracticeId = b.practice_id,
                            PersonId = b.person_id,
                            LocationId = b.location_id,
                            LocationName = b.location_name,
                            Timestamp = b.enc_timestamp,
                            TimestampTimezone = b.enc_timestamp_tz,
                            Status = b.enc_status,
                            EncounterNumber = Convert.ToInt32(b.enc_nbr),
                            ReferringProviderId = b.refer_provider_id,
                            ReferringProviderName = b.refer_provider_name,
                            RenderingProviderId = b.rendering_provider_id,
                            RenderingProviderName = b.rendering_provider_name,
                            CheckInDateTime = b.checkin_datetime,
                            CheckInTimezone = b.checkin_datetime_tz,
                            CheckOutDateTime = b.checkout_datetime,
                            CheckOutTimezone = b.checkout_datetime_tz,
                            IsLocked = DatabaseValueResolver.StringToBoolean(b.lock_ind, false),
                            TimestampUtc = b.enc_timestamp,
                            PrintOnStatements = DatabaseValueResolver.StringToBoolean(b.print_stmt_ind, false),
                            IsSensitive = DatabaseValueResolver.StringToBoolean(b.sens_encounter_ind, false),
                            SuppressPortal = DatabaseValueResolver.StringToBoolean(b.sens_suppress_portal_ind, false),
                            SuppressOutreach = DatabaseValueResolver.StringToBoolean(b.sens_suppress_outreach_ind, false),
                            CheckInDateTimeUtc = b.checkin_datetime,
                            CheckOutDateTimeUtc = b.checkout_datetime
                        });
                    });
                }

                return result;
            }
            );
        }

        /// <summary>
        /// Function to get the count of encounters
        /// </summary>
        /// <param name="personId"></param>
        /// <param name="isEnterpriseChart"></param>
        /// <param name="loggedInUser"></param>
        /// <returns></returns>
        public async Task<int> GetPatientEncountersCount(Guid personId, bool isEnterpriseChart, ApiUser loggedInUser)
        {
            // Counts all of the person's encounters in scope and ignores the encounter number and
            // date filters that GetPatientEncounters applies, so the two results can differ.
            return await m_EncounterRepository.GetPatientEncounters()
                .WithPersonId(personId)
                .WithEnterpriseId(loggedInUser.EnterpriseId)
                .WithPracticeId(isEnterpriseChart ? null : loggedInUser.PracticeId)
                .CountAsync();
        }

        #region Dispose
        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            this.Dispose(true);
            GC.SuppressFinalize(this);
        }
        [ExcludeFromCodeCoverage]
        private void Dispose(bool disposing)
        {
            // A false flag releases nothing; the public Dispose is the only caller and passes
            // true.
            if (disposing == false)
            {
                return;
            }
            // Each field is set to null after disposing, so a repeated Dispose call skips it
            // instead of disposing the repository twice.
            if (this.m_EncounterRepository != null)
            {
                this.m_EncounterRepository.Dispose();
                this.m_EncounterRepository = null;
            }
            if (this.m_LocationRepository != null)
            {
                this.m_LocationRepository.Dispose();
                this.m_LocationRepository = null;
            }
        }
        #endregion Dispose
    }
}
