/*
 * Narrows a person search query through chainable filters that each add a Where clause or return
 * the query unchanged, so callers can apply every filter in turn and only those with a set flag or
 * a non-blank value take effect. Flag filters skip on false, and the emergency flag bypasses both
 * the privacy and the inclusion/exclusion checks. Identifier filters normalize input and stored
 * values the same way before comparing, and name, address, city and zip filters use trimmed prefix
 * or substring matching.
 */
using System;
using System.Linq;
using GalraNo.AuditReportTool.Model.Dto;

namespace GalraNo.AuditReportTool.DataAccess.Extensions
{
    public static class PersonLookupExtensions
    {
        public static IQueryable<PersonLookupDto> ExcludeExpiredPersons(this IQueryable<PersonLookupDto> query, bool excludeExpired)
        {
            if (!excludeExpired)
                return query;

            return query.Where(x => x.expired_ind == "N");
        }

        public static IQueryable<PersonLookupDto> SearchPatientsOnly(this IQueryable<PersonLookupDto> query, bool searchPatientsOnly)
        {
            if (!searchPatientsOnly)
                return query;

            return query.Where(x => x.patient_person_id != null);
        }

        public static IQueryable<PersonLookupDto> WithNextMdDisabledOrNextMdEnrollmentStatusComplete(this IQueryable<PersonLookupDto> query, bool isNextMdEnabled)
        {
            if (!isNextMdEnabled)
                return query;

            // Only rows that have a practice id and an enrollment status of 1, 2 or 3 pass when
            // the flag is on; when it is off, no row is dropped.
            return query.Where(x => x.nx_practice_id != null && (x.enrollment_status == 1 || x.enrollment_status == 2 || x.enrollment_status == 3));
        }

        public static IQueryable<PersonLookupDto> WithExternalIdRecord(this IQueryable<PersonLookupDto> query, string externalId, int? externalSystemId)
        {
            if (string.IsNullOrWhiteSpace(externalId))
                return query;

            // Strips leading zeros by turning zeros into spaces, trimming the front and turning
            // spaces back into zeros, so "00123" and "123" both become "123"; an all-zero value
            // such as "000" becomes empty.
            externalId = externalId.Trim().Replace("0", " ").TrimStart().Replace(" ", "0");
            // The stored value gets the same normalization inside the query, so zero-padded and
            // unpadded ids compare equal.
            query = query.Where(x => x.external_id != null && x.external_id.Trim().Replace("0", " ").TrimStart().Replace(" ", "0") == externalId);

            // The system id narrows the match only when supplied; without it, a matching id from
            // any external system qualifies.
            if (!externalSystemId.HasValue)
                return query;

            return query.Where(x => x.external_system_id == externalSystemId.Value);
        }

        public static IQueryable<PersonLookupDto> WithPatientPrivacyLevelLessThanOrEqualToUserPrivacyLevel(this IQueryable<PersonLookupDto> query, int userPrivacyLevel, bool isEmergencySearch)
        {
            if (isEmergencySearch)
                return query;

            // A row with no privacy level always passes; otherwise its level must not exceed the
            // user's.
            return query.Where(x => x.privacy_level == null || x.privacy_level <= userPrivacyLevel);
        }

        public static IQueryable<PersonLookupDto> WithScopingCriteria(this IQueryable<PersonLookupDto> query, int? associationId, string patientShareType, int scopingLevel, string enterpriseId, string practiceId)
        {
            // A share type of "I", in any case and with any padding, skips scoping altogether.
            if (patientShareType?.Trim().ToUpper() == "I")
                return query;

            switch (scopingLevel)
            {
                case 1: //Enterprise
                    query = query.Where(x => x.enterprise_id == enterpriseId);
                    // At enterprise scope, an association id also requires a row in the
                    // association cross-reference.
                    if (associationId != null)
                        query = query.Where(x => x.person_association_xref_person_id != null);
                    break;
                case 2: //Practice
                    // At practice scope, the association id is ignored.
                    query = query.Where(x => x.practice_id == practiceId);
                    break;
                default:
                    // Any other scoping level applies only the association requirement, with no
                    // enterprise or practice filter.
                    if (associationId != null)
                        query = query.Where(x => x.person_association_xref_person_id != null);
                    break;
            }

            return query;
        }

        public static IQueryable<PersonLookupDto> InInclusionListOrNotInExclusionList(this IQueryable<PersonLookupDto> query, string patientShareType, bool addToInclusion, bool isEmergencySearch)
        {
            if (isEmergencySearch)
                return query;

            patientShareType = patientShareType?.Trim().ToUpper();
            // "E" keeps rows not marked as excluded, treating a null flag as not excluded.
            if (patientShareType == "E")
                return query.Where(x => x.excl_ind == null || x.excl_ind == "N");

            if (patientShareType == "I" || patientShareType == "B")
            {
                // With addToInclusion, a null inclusion or exclusion flag counts as acceptable;
                // without it, the row must be explicitly included and explicitly not excluded.
                if (addToInclusion)
                    return query.Where(x => (x.incl_ind == "Y" || x.incl_ind == null) && (x.excl_ind == "N" || x.excl_ind == null));
                else
                    return query.Where(x => x.incl_ind == "Y" && x.excl_ind == "N");
            }

            // A null or unrecognized share type leaves the query unfiltered.
            return query;
        }

        public static IQueryable<PersonLookupDto> SocialSecurityNumberStartsWith(this IQueryable<PersonLookupDto> query, string ssn)
        {
            // Dashes are removed from the input, so "123-45" matches a stored "12345..." prefix;
            // the stored value is only trimmed, not stripped of dashes. Unlike the name filters,
            // there is no blank-input shortcut, so a blank argument still adds a clause.
            ssn = ssn?.Trim().Replace("-", string.Empty);
            return query.Where(x => x.ssn != null && x.ssn.Trim().StartsWith(ssn));
        }

        public static IQueryable<PersonLookupDto> WithMedicalRecordNumber(this IQueryable<PersonLookupDto> query, string medicalRecordNumber)
        {
            // Same leading-zero normalization as the external id, applied on both sides; a null
            // argument stays null and no blank check skips the filter.
            medicalRecordNumber = medicalRecordNumber?.Trim().Replace("0", " ").TrimStart().Replace(" ", "0");
            return query.Where(x => x.med_rec_nbr != null && x.med_rec_nbr.Trim().Replace("0", " ").TrimStart().Replace(" ", "0") == medicalRecordNumber);
        }

        public static IQueryable<PersonLookupDto> WithPersonNumber(this IQueryable<PersonLookupDto> query, string personNumber)
        {
            personNumber = personNumber?.Trim();
            // Exact trimmed match with no blank-input shortcut, so calling this with an empty
            // value still adds a filter.
            return query.Where(x => x.person_nbr.Trim() == personNumber);
        }

        public static IQueryable<PersonLookupDto> WithOtherIdNumber(this IQueryable<PersonLookupDto> query, string otherIdNumber)
        {
            otherIdNumber = otherIdNumber?.Trim();
            return query.Where(x => x.other_id_number.Trim() == otherIdNumber);
        }

        public static IQueryable<PersonLookupDto> WithPhoneNumber(this IQueryable<PersonLookupDto> query, string phoneNumber)
        {
            phoneNumber = phoneNumber?.Trim();
            // A match on any one of the five phone fields is enough; values are compared after
            // trimming only, so formatting differences are not normalized.
            return query.Where(x => x.home_phone.Trim() == phoneNumber
                         || x.day_phone.Trim() == phoneNumber
                         || x.alt_phone.Trim() == phoneNumber
                         || x.sec_home_phone.Trim() == phoneNumber
                         || x.cell_phone.Trim() == phoneNumber);
        }

        public static IQueryable<PersonLookupDto> LastNameStartsWith(this IQueryable<PersonLookupDto> query, string lastName)
        {
            if (string.IsNullOrWhiteSpace(lastName))
                return query;

            lastName = lastName.Trim();
            return query.Where(x => x.last_name != null && x.last_name.Trim().StartsWith(lastName));
        }

        public static IQueryable<PersonLookupDto> FirstNameOrNicknameStartsWith(this IQueryable<PersonLookupDto> query, string firstName)
        {
            if (string.IsNullOrWhiteSpace(firstName))
                return query;

            firstName = firstName.Trim();
            // The first-name prefix also matches against the nickname, so either field can satisfy
            // the search.
            return query.Where(x => (x.first_name != null && x.first_name.Trim().StartsWith(firstName)) || (x.nickname != null && x.nickname.Trim().StartsWith(firstName)));
        }

        public static IQueryable<PersonLookupDto> MiddleNameStartsWith(this IQueryable<PersonLookupDto> query, string middleName)
        {
            if (string.IsNullOrWhiteSpace(middleName))
                return query;

            middleName = middleName.Trim();
            return query.Where(x => x.middle_name != null && x.middle_name.Trim().StartsWith(middleName));
        }

        public static IQueryable<PersonLookupDto> PriorLastNameStartsWith(this IQueryable<PersonLookupDto> query, string priorLastName)
        {
            if (string.IsNullOrWhiteSpace(priorLastName))
                return query;

            priorLastName = priorLastName.Trim();
            return query.Where(x => x.prior_last_name != null && x.prior_last_name.Trim().StartsWith(priorLastName));
        }

        public static IQueryable<PersonLookupDto> AddressContains(this IQueryable<PersonLookupDto> query, string address)
        {
            if (string.IsNullOrWhiteSpace(address))
                return query;

            address = address.Trim();
            return query.Where(x => x.address_line_1 != null && x.address_line_1.Trim().Contains(address));
        }

        public static IQueryable<PersonLookupDto> CityStartsWith(this IQueryable<PersonLookupDto> query, string city)
        {
            if (string.IsNullOrWhiteSpace(city))
                return query;

            city = city.Trim();
            return query.Where(x => x.city != null && x.city.Trim().StartsWith(city));
        }

        public static IQueryable<PersonLookupDto> ZipStartsWith(this IQueryable<PersonLookupDto> query, string zip)
        {
            if (string.IsNullOrWhiteSpace(zip))
                return query;

            zip = zip.Trim();
            return query.Where(x => x.zip != null && x.zip.Trim().StartsWith(zip));
        }

        public static IQueryable<PersonLookupDto> WithBirthDate(this IQueryable<PersonLookupDto> query, DateTime? birthDate)
        {
            if (birthDate == null)
                return query;

            // Birth dates are compared as "yyyyMMdd" text, so 7 March 1980 matches the stored
            // string "19800307"; the time part is dropped.
            var dateString = birthDate.Value.ToString("yyyyMMdd");
            return query.Where(x => x.date_of_birth == dateString);
        }

        public static IQueryable<PersonLookupDto> WithSex(this IQueryable<PersonLookupDto> query, string sex)
        {
            if (string.IsNullOrWhiteSpace(sex))
                return query;

            sex = sex.Trim();
            return query.Where(x => x.sex.Trim() == sex);
        }

        public static IQueryable<PersonLookupDto> NameStartsWith(this IQueryable<PersonLookupDto> query, string name)
        {
            if (string.IsNullOrWhiteSpace(name))
                return query;

            name = name.Trim();
            // A single name term matches a prefix of the last, first, nick or middle name.
            return query.Where(x => (x.last_name != null && x.last_name.Trim().StartsWith(name))
            || (x.first_name != null && x.first_name.Trim().StartsWith(name))
            || (x.nickname != null && x.nickname.Trim().StartsWith(name))
            || (x.middle_name != null && x.middle_name.Trim().StartsWith(name)));
        }

        public static IQueryable<PersonLookupDto> WithCurrentGender(this IQueryable<PersonLookupDto> query, string currentGender)
        {
            //for this extension method a full used wild card is not supported... that would mean a limitation on the front end
            //in order to support an exact no gender match

            if (currentGender == null)
                return query;

            currentGender = currentGender.Trim();
            // An empty, whitespace-only or literal "null" (in any case) input selects rows with no
            // gender; other values need an exact trimmed match.
            if (currentGender == string.Empty || currentGender.ToLower() == "null")
                return query.Where(x => x.current_gender == null);

            return query.Where(x => x.current_gender.Trim() == currentGender);
        }
    }
}
