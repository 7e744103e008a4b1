/*
 * Looks up a patient visible to the logged-in user's enterprise and practice, copies the basic
 * demographics, and then enforces access rules before returning them. The rules apply in order:
 * privacy level, then the optional enterprise-chart flag, then the share-type inclusion/exclusion
 * check. A denial throws UnauthorizedAccessException with the caller's message, while an unknown
 * patient yields null. Dispose releases both repositories, which the engine owns once they are
 * passed in.
 */
using System;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Extensions;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    public class ChartEngine : IChartEngine, IDisposable
    {
        /// <summary>
        /// Both repositories are disposed and cleared by Dispose(bool), so the engine must not be
        /// used after disposal.
        /// </summary>
        private IChartRepository m_ChartRepository;
        private IPersonRepository m_PersonRepository;

        public ChartEngine(IChartRepository chartRepository, IPersonRepository personRepository)
        {
            m_ChartRepository = chartRepository;
            m_PersonRepository = personRepository;
        }

        /// <summary>
        /// Returns null when no patient row matches the person, enterprise and practice; otherwise
        /// returns demographics or throws when any access rule fails.
        /// </summary>
        public BasicPatientInformation CheckPatientRestriction(Guid personId, bool isEnterpriseChartEnabled,
            string patientShareType, string exceptionMessage, Model.Login.ApiUser loggedInUser)
        {
            Check.Argument.IsNotEmpty(personId, "personId");

            var patient = m_ChartRepository.GetPatients()
                .WithPersonId(personId)
                .WithEnterpriseId(loggedInUser.EnterpriseId)
                .WithPracticeId(loggedInUser.PracticeId)
                .FirstOrDefault();

            // A missing patient returns null rather than throwing, so callers can tell "not found"
            // apart from "access denied".
            if (patient == null)
            {
                return null;
            }

            var patientInformation = new BasicPatientInformation
            {
                FirstName = patient.first_name,
                MiddleName = patient.middle_name,
                LastName = patient.last_name,
                DateOfBirth = DatabaseValueResolver.StringToNullableDateTime(patient.date_of_birth),
                Sex = patient.sex,
                IsEnterpriseChart = false
            };

            // The do/while(false) block runs once, and its break jumps straight to the return,
            // skipping the share-type lookup.
            do
            {
                // A null privacy level places no restriction. For example, a patient at level 3
                // and a user at level 2 throws, while levels 2 and 2 pass.
                if (patient.privacy_level != null && patient.privacy_level > loggedInUser.PrivacyLevel)
                {
                    throw new UnauthorizedAccessException(exceptionMessage);
                }

                // When the feature is off, IsEnterpriseChart keeps the false value set in the
                // initializer.
                if (isEnterpriseChartEnabled)
                {
                    var enterpriseChart = m_ChartRepository.GetEnterpriseChartIndicators()
                        .WithPersonId(personId)
                        .WithEnterpriseId(loggedInUser.EnterpriseId)
                        .FirstOrDefault();

                    // A missing indicator row counts as not an enterprise chart.
                    patientInformation.IsEnterpriseChart = enterpriseChart != null &&
                                                           DatabaseValueResolver.StringToBoolean(enterpriseChart.enterprise_chart_ind);
                }

                if (string.IsNullOrWhiteSpace(patientShareType))
                {
                    // No need to proceed to the next check, everything's okay.
                    break;
                }

                // This row belongs to this user and patient within the user's enterprise and
                // practice, and may be null.
                var inclusionExclusionList = m_PersonRepository.GetInclusionExclusionLists()
                    .WithUserId(loggedInUser.Id)
                    .WithEnterpriseId(loggedInUser.EnterpriseId)
                    .WithPracticeId(loggedInUser.PracticeId)
                    .WithPersonId(personId).FirstOrDefault();

                const string individual = "I";
                const string both = "B";
                const string exception = "E";

                // The value is upper-cased, so "i", "b" and "e" match too; it is non-blank here
                // because blank values already broke out above.
                switch (patientShareType.ToUpper())
                {
                    // Individual and both modes need an explicit grant: a row must exist with
                    // include_ind "Y" and exclude_ind not "Y". A row with both flags "Y" is still
                    // denied.
                    case individual:
                    case both:
                    {
                        if (inclusionExclusionList == null || inclusionExclusionList.include_ind != "Y" ||
                            inclusionExclusionList.exclude_ind == "Y")
                        {
                            throw new UnauthorizedAccessException(exceptionMessage);
                        }
                        break;
                    }
                    // Exception mode allows access by default and denies only when a row exists
                    // with exclude_ind "Y"; a missing row is allowed.
                    case exception:
                    {
                        if (inclusionExclusionList != null && inclusionExclusionList.exclude_ind == "Y")
                        {
                            throw new UnauthorizedAccessException(exceptionMessage);
                        }
                        break;
                    }
                    // Any other non-blank value, such as "X", raises InvalidOperationException
                    // instead of an access denial.
                    default:
                        throw new InvalidOperationException("Unknown patient share type.");
                }


            } while (false);

            return patientInformation;
        }

        [ExcludeFromCodeCoverage]
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        [ExcludeFromCodeCoverage]
        protected virtual void Dispose(bool disposing)
        {
            // When called with false, the method returns without touching the repositories.
            if (!disposing)
            {
                return;
            }

            // Nulling each field after disposal makes a second Dispose call a no-op for it.
            if (m_ChartRepository != null)
            {
                m_ChartRepository.Dispose();
                m_ChartRepository = null;
            }

            if (m_PersonRepository != null)
            {
                m_PersonRepository.Dispose();
                m_PersonRepository = null;
            }
        }
    }
}
