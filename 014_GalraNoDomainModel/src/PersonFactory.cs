/*
 * Offers one method whose parameters mirror most Person columns in a fixed positional order. The
 * Person it returns comes from the parameterless constructor. None of the arguments are read, so
 * every property, including the Guid key, holds its default value.
 */
using System;
using GalraNo.DomainModel;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// The class holds no state, so one instance can serve any number of calls.
    /// </summary>
    public class PersonFactory
    {
        /// <summary>
        /// Parameter order differs from the property order on Person: firstName comes before
        /// lastName. There is no parameter for PersonId, ExpiredDate, ExpiredTimeTz or the create
        /// and modify timestamp offsets. With this many positional arguments of like types (strings
        /// and Guid?), swapped arguments compile without error, so named arguments are the easier
        /// way to call it.
        /// </summary>
        public Person CreatePerson(string enterpriseId, string practiceId, string siteId, string personNumber, string otherIdNumber, string firstName, string lastName,
            string middleName, string suffix, string prefix, string degree, string priorLastName, string addressLine1, string addressLine2, string city, string state
            , string zip, string country, string county, Guid? countryId, Guid? countyId, string homePhone, string secondaryAddressLine1, string secondaryAddressLine2, string secondaryCity, string secondaryState,
            string secondaryZip, string secondaryCountry, string secondaryCounty, Guid? secondaryCountryid, Guid? secondaryCountyId, string secondaryHomePhone, string dayPhone,
            string dayPhoneExt, string altPhone, string altPhoneDesc, string altPhoneExt, string dateOfBirth, string sex, string ssn, string maritalStatus, string expiredIndicator, 
                string smokerIndicator, string veteranIndicator, Guid? raceId, Guid? languageId, Guid? religionId, Guid? churchId, string studentStatus, Guid? primaryCareProviderId, 
                string primaryCareProviderName, Guid? imageId, string externalId, string emailAddress, string intHomePhone, string intWorkPhone, string intZip, string nickName, 
                Guid? udsHomelessStatusId, Guid? udsMigrantWorkerStatusId, Guid? udsLanguageBarrierId, Guid? udsPrimaryMedCoverageId, string note, string contactSeq, string homePhoneComment, 
                string dayPhoneComment, string altPhoneComment, string secondaryHomePhoneComment, string emailAddressComment, Guid? contactPrefId, string contactPrefDesc, string contactAlertIndicator,
                Guid? udsPubHsngPriCareId, Guid? udsSchoolHlthCtrId, string selfPayInd, Guid? udsRaceId, Guid? udsEthnicityId, Guid? udsTribalAffiliationId, Guid? udsBloodQuantumId, string udsVeteranStatus, 
                string udsConsentToTreatInd, string communityCodeOld, string mothersMaidenName, Guid? udsIhsEligStatusId, Guid? udsTribalClassId, Guid? udsDecendancyId, string udsConsentToTreatDate, Guid? communityCodeId,
                string ethnicity, Guid? ethnicityId, Guid? primaryDentalProvId, string primaryDentalProvName, string cellPhone, string cellPhoneComment, string addressType, string secAddressType, Guid? addressTypeId, 
                Guid? secAddressTypeId, string soundexLastName, string soundexFirstName, Guid? prefixId, Guid? suffixId, string prefixOld, string suffixOld, string causeOfDeath, string causeofDeathCode, string birthMotherLName, 
                string birthMotherFName, DateTime? expiredTime, string emailInd, string phoneInd, string portalInd, string smsInd, string voiceInd, string optoutInd, string personMergeFlag, string notificPrefInd, 
                string personMergeStationId)
        { 
            // Callers that need populated fields set them on the returned object, since nothing is
            // copied here.
            return new Person();
        }

    }
}
