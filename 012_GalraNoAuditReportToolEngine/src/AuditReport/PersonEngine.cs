/*
 * Searches the person lookup data for the logged-in user and returns at most 1000 matches as
 * Person models. GetPersonLookup runs the whole search on a started task. It first finds the
 * association id for the user's practice and asks the repository for the base query. Next it
 * narrows the query by one quick-search field, or else by name, address and demographic fields. It
 * then applies expiry, patient-only, privacy, scoping and inclusion or exclusion filters before
 * sorting, taking 1000 rows and mapping them. When addToInclusion is set and the share type is "I"
 * or "B", inclusion rows sort first and each row is flagged for whether it can still be added to
 * the inclusion list.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Linq;
using System.Threading.Tasks;
using GalraNo.AuditReportTool.Contract.Engine;
using GalraNo.AuditReportTool.DataAccess.Extensions;
using GalraNo.AuditReportTool.DataAccess.Repositories;
using GalraNo.AuditReportTool.Model.AuditReport;
using GalraNo.AuditReportTool.Model.Common;
using GalraNo.AuditReportTool.Model.Login;
using GalraNo.AuditReportTool.Model.Requests;
using GalraNo.AuditReportTool.Model.TimeZones;

namespace GalraNo.AuditReportTool.Engine.AuditReport
{
    public class PersonEngine : IPersonEngine
    {
        private readonly IDateTimeProvider m_DateTimeProvider;
        /// <summary>
        /// Not readonly because Dispose sets it to null after disposing it.
        /// </summary>
        private IPersonRepository m_PersonRepository;

        public PersonEngine(IPersonRepository personRepository, IDateTimeProvider dateTimeProvider)
        {
            m_PersonRepository = personRepository;
            m_DateTimeProvider = dateTimeProvider;
        }

        /// <summary>
        /// Returns an already-started task, so argument, quick-search and name-combination errors
        /// surface when the task is awaited, not at this call.
        /// </summary>
        public Task<List<Person>> GetPersonLookup(ApiUser loggedInUser, PersonLookupRequest criteria, bool isEnterpriseChartEnabled, string patientShareType, int scopingLevel, bool addToInclusion)
        {
            var taskUniqueCriteria = new Func<List<Person>>(() =>
            {
                // Checked inside the lambda, so a null criteria faults the returned task rather
                // than throwing synchronously.
                Check.Argument.IsNotNull(criteria, nameof(criteria));

                // Because this is a constant false, the "== false" tests below always hold, and
                // inclusion sorting and flagging depend only on addToInclusion and the share type.
                const bool canAddPatientsToInclusionNames = false;

                // Normalised so that input such as " i " compares equal to "I" in the checks
                // below; a null value stays null.
                patientShareType = patientShareType?.Trim().ToUpper();

                // pull association id for user's practice id
                int? usersPatientAssociationId = m_PersonRepository.GetPracticeAssociationXrefs()
                    .WithPracticeId(loggedInUser.PracticeId, true)
                    .FirstOrDefault()?.association_id;

                // Get person lookup table
                var result = m_PersonRepository.GetPersonLookup(loggedInUser, isEnterpriseChartEnabled, usersPatientAssociationId, criteria.IsNextMdEnabled);

                // Quick search takes precedence: when its input is non-blank, every name, address
                // and demographic field in criteria is ignored.
                if (string.IsNullOrWhiteSpace(criteria.QuickSearchInput) == false)
                {
                    switch (criteria.QuickSearchId)
                    {
                        case QuickSearch.PersonNumber:
                            result = result.WithPersonNumber(criteria.QuickSearchInput);
                            break;

                        case QuickSearch.MedicalRecordNumber:
                            result = result.WithMedicalRecordNumber(criteria.QuickSearchInput);
                            break;

                        case QuickSearch.OtherIdNumber:
                            result = result.WithOtherIdNumber(criteria.QuickSearchInput);
                            break;

                        case QuickSearch.SocialSecurityNumber:
                            // Dashes are stripped before the prefix match, so input 123-45 becomes
                            // 12345.
                            result = result.SocialSecurityNumberStartsWith(criteria.QuickSearchInput?.Replace("-", string.Empty));
                            break;

                        case QuickSearch.PhoneNumber:
                            result = result.WithPhoneNumber(criteria.QuickSearchInput);
                            break;

                        default:
                            // A non-blank input with an unrecognised QuickSearchId faults the
                            // task.
                            throw new InvalidOperationException("Invalid QuickSearchId.");
                    }
                }
                else
                {
                    // Name may be used alone, or the split name fields may be used alone, but not
                    // both together.
                    if (string.IsNullOrWhiteSpace(criteria.Name) == false)
                    {
                        if ((string.IsNullOrWhiteSpace(criteria.FirstName) == false)
                            || string.IsNullOrWhiteSpace(criteria.LastName) == false
                            || string.IsNullOrWhiteSpace(criteria.MiddleName) == false)
                        {
                            throw new InvalidOperationException("Combination of both 'Name' and 'FirstName/LastName/MiddleName' search is not allowed. Search by either Name or FirstName/LastName/MiddleName.");
                        }
                    }

                    // This enables fuzzy (i.e. ~ "like") searches
                    result = result
                        .NameStartsWith(criteria.Name)
                        .LastNameStartsWith(criteria.LastName)
                        .FirstNameOrNicknameStartsWith(criteria.FirstName)
                        .MiddleNameStartsWith(criteria.MiddleName)
                        .PriorLastNameStartsWith(criteria.PriorLastName)
                        .AddressContains(criteria.AddressLine1)
                        .CityStartsWith(criteria.City)
                        .ZipStartsWith(criteria.Zip)
                        .WithBirthDate(criteria.DateOfBirth)
                        .WithSex(criteria.Sex)
                        .WithCurrentGender(criteria.CurrentGender)
                        .WithExternalIdRecord(criteria.ExternalId, criteria.ExternalSystemId);
                }

                // This searches for patient records by specific filtering 
                // to separate out records with Inclusion list criteria
                result = result.ExcludeExpiredPersons(criteria.ExcludeExpired)
                  .SearchPatientsOnly(criteria.SearchPatientsOnly)
                  .WithNextMdDisabledOrNextMdEnrollmentStatusComplete(criteria.IsNextMdEnabled)
                  .WithPatientPrivacyLevelLessThanOrEqualToUserPrivacyLevel(loggedInUser.PrivacyLevel, canAddPatientsToInclusionNames)
                  .WithScopingCriteria(usersPatientAssociationId, patientShareType, scopingLevel, loggedInUser.EnterpriseId, loggedInUser.PracticeId)
                  .InInclusionListOrNotInExclusionList(patientShareType, addToInclusion, canAddPatientsToInclusionNames)
                  .Distinct();

                // Sort patient records with inclusion records on top when share type is Selected or SelectedBySelectedPractice
                if (addToInclusion && (patientShareType == "I" || patientShareType == "B") && canAddPatientsToInclusionNames == false)
                {
                    // Rows are ordered by incl_ind descending before last, first and middle name.
                    result = result.OrderByDescending(x => x.incl_ind).ThenBy(x => x.last_name).ThenBy(x => x.first_name).ThenBy(x => x.middle_name);
                }
                else
                {
                    result = result.OrderBy(x => x.last_name).ThenBy(x => x.first_name).ThenBy(x => x.middle_name);
                }


                // Apply record limit to 1000 for performance reasons
                var records = result.Take(1000).Distinct().ToList();


                // Apply the inclusion updates here outside of the LINQ OrderBy clause above
                if (addToInclusion && (patientShareType == "I" || patientShareType == "B") && canAddPatientsToInclusionNames == false)
                {
                    // Runs on the materialised list, so the flag is set in memory. It is true only
                    // for rows whose incl_ind is null.
                    foreach (var r in records)
                    {
                        r.canAddToInclusion = r.incl_ind == null;
                    }
                }

                // Select query from a list object instead of callling database
                var querySelect = new List<Person>();
                // IsPatient is true when patient_person_id has a value. The birth date and
                // enterprise chart strings are converted through DatabaseValueResolver.
                records.ForEach(x =>
                {
                    querySelect.Add(new Person
                    {
                        Id = x.person_id,
                        FirstName = x.first_name,
                        LastName = x.last_name,
                        MiddleName = x.middle_name,
                        Nickname = x.nickname,
                        AddressLine1 = x.address_line_1,
                        AddressLine2 = x.address_line_2,
                        City = x.city,
                        State = x.state,
                        Zip = x.zip,
                        Country = x.country,
                        HomePhone = x.home_phone,
                        Sex = x.sex,
                        CurrentGender = x.current_gender,
                        SocialSecurityNumber = x.ssn,
                        PersonNumber = x.person_nbr,
                        MedicalRecordNumber = x.med_rec_nbr,
                        OtherIdNumber = x.other_id_number,
                        IsPatient = x.patient_person_id.HasValue,
                        CanAddToInclusionList = x.canAddToInclusion,
                        DateOfBirth = DatabaseValueResolver.StringToNullableDateTime(x.date_of_birth),
                        IsEnterpriseChart = DatabaseValueResolver.StringToNullableBoolean(x.enterprise_chart_ind),
                    });
                });

                // Sanity check to get unique Person Ids (i.e. to eliminate redundant rows)
                // There shouldn't be any duplicate records since all filters above use .Distinct()
                // Group the data with a custom CompareClasses object
                // https://stackoverflow.com/questions/2244691/distinct-linq-with-custom-comparer
                var distinct = querySelect
                    .GroupBy(p => new CompareClasses<Guid>(p.Id))
                    .Select(g => g.First())
                    .ToList();

                // Return the List of Person
                return distinct;
            });

            // The lambda runs on a thread-pool thread, and the repository query inside it executes
            // synchronously there.
            return Task.Factory.StartNew<List<Person>>(taskUniqueCriteria);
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
            if (!disposing)
            {
                return;
            }

            if (m_PersonRepository != null)
            {
                m_PersonRepository.Dispose();

                m_PersonRepository = null;
            }
        }
    }
}
