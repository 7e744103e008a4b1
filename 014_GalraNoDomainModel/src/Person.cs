/*
 * Maps rows of the person table into one flat record keyed by a caller-assigned person_id Guid and
 * scoped by string enterprise and practice ids. It holds names, a primary and a secondary address,
 * phones with extensions and comments, demographics, UDS references, contact preferences and merge
 * markers. Lookup values often appear twice, as a nullable Guid id and as display text, and
 * nothing in the class keeps the pair in step. Dates such as DateOfBirth are plain strings, while
 * ExpiredTime alone is a nullable DateTime.
 */
using System;
using NPoco;
using PetaPoco;

namespace GalraNo.DomainModel
{
    [TableName("person")]
    [PrimaryKey("person_id", AutoIncrement = false)]
    public class Person : BaseAudit
    {
        /// <summary>
        /// The enterprise and practice ids are held as strings, unlike the Guid key.
        /// </summary>
        [Column("enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column("practice_id")]
        public string PracticeId { get; set; }

        /// <summary>
        /// This is the key column. AutoIncrement is false, so a new Guid has to be set before
        /// insert.
        /// </summary>
        [Column("person_id")]
        public Guid PersonId { get; set; }
        [Column("site_id")]
        public string SiteId { get; set; }
        /// <summary>
        /// PersonNumber and OtherIdNumber are string identifiers separate from the Guid key, and
        /// nothing here makes them unique.
        /// </summary>
        [Column("person_nbr")]
        public string PersonNumber { get; set; }
        [Column("other_id_number")]
        public string OtherIdNumber { get; set; }
        [Column("last_name")]
        public string LastName { get; set; }
        [Column("first_name")]
        public string FirstName { get; set; }
        [Column("middle_name")]
        public string MiddleName { get; set; }
        [Column("suffix")]
        public string Suffix { get; set; }
        [Column("prefix")]
        public string Prefix { get; set; }
        [Column("degree")]
        public string Degree { get; set; }
        [Column("prior_last_name")]
        public string PriorLastName { get; set; }
        [Column("address_line_1")]
        public string AddressLine1 { get; set; }
        [Column("address_line_2")]
        public string AddressLine2 { get; set; }
        [Column("city")]
        public string City { get; set; }
        [Column("state")]
        public string State { get; set; }
        [Column("zip")]
        public string ZipCode { get; set; }
        /// <summary>
        /// Country and County text sit beside CountryId and CountyId, and either form can be set
        /// alone.
        /// </summary>
        [Column("country")]
        public string Country { get; set; }
        [Column("county")]
        public string County { get; set; }
        [Column("country_id")]
        public Guid? CountryId { get; set; }
        [Column("county_id")]
        public Guid? CountyId { get; set; }
        /// <summary>
        /// The attribute names the column homne_phone, and the mapper matches that string, not the
        /// property name, so it has to equal the table's spelling.
        /// </summary>
        [Column("homne_phone")]
        public string HomePhone { get; set; }
        /// <summary>
        /// The secondary address block mirrors the primary one, with every column prefixed sec_.
        /// </summary>
        [Column("sec_address_line_1")]
        public string SecondaryAddressLine1 { get; set; }
        [Column("sec_address_line_2")]
        public string SecondaryAddressLine2 { get; set; }
        [Column("sec_city")]
        public string SecondaryCity { get; set; }
        [Column("sec_state")]
        public string SecondaryState { get; set; }
        [Column("sec_zip")]
        public string SecondaryZipCode { get; set; }
        [Column("sec_country")]
        public string SecondaryCountry { get; set; }
        [Column("sec_county")]
        public string SecondaryCounty { get; set; }
        [Column("sec_country_id")]
        public Guid? SecondaryCountryId { get; set; }
        [Column("sec_county_id")]
        public Guid? SecondaryCountyId { get; set; }
        /// <summary>
        /// This maps sec_homne_phone, matching the primary phone column's spelling.
        /// </summary>
        [Column("sec_homne_phone")]
        public string SecondayrHomePhone { get; set; }
        /// <summary>
        /// Day and alt phones carry their own extension columns, and the alt phone also has a
        /// description.
        /// </summary>
        [Column("day_phone")]
        public string DayPhone { get; set; }
        [Column("day_phone_ext")]
        public string DayPhoneExt { get; set; }
        [Column("alt_phone")]
        public string AltPhone { get; set; }
        [Column("alt_phone_desc")]
        public string AltPhoneDesc { get; set; }
        [Column("alt_phone_ext")]
        public string AltPhoneExt { get; set; }
        /// <summary>
        /// This is held as a string, so no date format is checked or parsed on load or save.
        /// </summary>
        [Column("date_of_birth")]
        public string DateOfBirth { get; set; }
        [Column("sex")]
        public string Sex { get; set; }
        /// <summary>
        /// It is stored as given; no masking or format check happens in this class.
        /// </summary>
        [Column("ssn")]
        public string SSN { get; set; }
        [Column("marital_status")]
        public string Maritalstatus { get; set; }
        /// <summary>
        /// ExpiredIndicator, ExpiredDate, ExpiredTime and ExpiredTimeTz each describe the expired
        /// state separately, and setting one does not update the others.
        /// </summary>
        [Column("expired_ind")]
        public string ExpiredIndicator { get; set; }
        [Column("expired_date")]
        public string ExpiredDate { get; set; }
        [Column("smoker_ind")]
        public string SmokerIndicator { get; set; }
        [Column("veteran_ind")]
        public string VeteranIndicator { get; set; }
        /// <summary>
        /// Race, language, religion and church each come as a Guid? id here and as a text value
        /// below.
        /// </summary>
        [Column("race_id")]
        public Guid? RaceId { get; set; }
        [Column("language_id")]
        public Guid? LanguageId { get; set; }
        [Column("religion_id")]
        public Guid? ReligionId { get; set; }
        [Column("church_id")]
        public Guid? ChurchId { get; set; }
        [Column("race")]
        public string Race { get; set; }
        [Column("language")]
        public string Language { get; set; }
        [Column("religion")]
        public string Religion { get; set; }
        [Column("church")]
        public string Church { get; set; }
        [Column("student_status")]
        public string StudentStatus { get; set; }
        /// <summary>
        /// The provider is stored as an id plus a name, and nothing here refreshes the name when
        /// the id changes.
        /// </summary>
        [Column("primarycare_prov_id")]
        public Guid? PrimarycareProviderId { get; set; }
        [Column("primarycare_prov_name")]
        public string PrimarycareProviderName { get; set; }
        [Column("image_id")]
        public Guid? ImageId { get; set; }
        [Column("external_id")]
        public string ExternalId { get; set; }
        [Column("email_address")]
        public string EmailAddress { get; set; }
        /// <summary>
        /// The international home phone, work phone and zip are strings separate from the domestic
        /// ones.
        /// </summary>
        [Column("int_home_phone")]
        public string IntHomePhone { get; set; }
        [Column("int_work_phone")]
        public string IntWorkPhone { get; set; }
        [Column("int_zip")]
        public string IntZip { get; set; }
        [Column("nickname")]
        public string Nickname { get; set; }
        /// <summary>
        /// UDS references are nullable Guids, so an unanswered item loads as null.
        /// </summary>
        [Column("uds_homeless_status_id")]
        public Guid? UdsHomelessStatusId { get; set; }
        [Column("uds_migrant_worker_status_id")]
        public Guid? UdsMigrantWorkerStatusId { get; set; }
        [Column("uds_language_barrier_id")]
        public Guid? UdsLanguageBarrierId { get; set; }
        [Column("uds_primary_med_coverage_id")]
        public Guid? UdsPrimaryMedCoverageId { get; set; }
        [Column("note")]
        public string Note { get; set; }
        [Column("contact_seq")]
        public string ContactSeq { get; set; }
        [Column("home_phone_comment")]
        public string HomePhoneComment { get; set; }
        [Column("day_phone_comment")]
        public string DayPhoneCommnet { get; set; }
        [Column("alt_phone_comment")]
        public string AltPhoneComment { get; set; }
        [Column("sec_home_phone_comment")]
        public string SecondaryHomePhoneComment { get; set; }
        [Column("email_address_comment")]
        public string EmailAddressComment { get; set; }
        /// <summary>
        /// The contact preference also pairs an id with description text.
        /// </summary>
        [Column("contact_pref_id")]
        public Guid? ContactPrefId { get; set; }
        [Column("contact_pref_desc")]
        public string ContactPrefDesc { get; set; }
        /// <summary>
        /// This maps the column contact_alter_ind.
        /// </summary>
        [Column("contact_alter_ind")]
        public string ContactAlertIndicator { get; set; }
        [Column("uds_pub_hsng_pri_care_id")]
        public Guid? UdsPubHsngPriCareId { get; set; }
        [Column("uds_school_hlth_ctr_id")]
        public Guid? UdsSchoolHlthCtrId { get; set; }
        [Column("self_pay_ind")]
        public string SelfPayInd { get; set; }
        [Column("uds_race_id")]
        public Guid? UdsRaceId { get; set; }
        [Column("uds_ethnicity_id")]
        public Guid? UdsEthnicityId { get; set; }
        [Column("uds_tribal_affiliation_id")]
        public Guid? UdsTribalAffiliationId { get; set; }
        [Column("uds_blood_quantum_id")]
        public Guid? UdsBloodQuantumId { get; set; }
        [Column("uds_veteran_status")]
        public string UdsVeteranStatus { get; set; }
        [Column("uds_consent_to_treat_ind")]
        public string UdsConsentToTreatInd { get; set; }
        /// <summary>
        /// CommunityCodeOld stays beside CommunityCodeId below; both are mapped and may differ.
        /// </summary>
        [Column("community_code_old")]
        public string CommunityCodeOld { get; set; }
        /// <summary>
        /// These are nullable short offsets beside the timestamp columns. A row without them loads
        /// null, and nothing here applies them to any time value.
        /// </summary>
        [Column("create_timestamp_tz")]
        public short? CreateTimestampTz { get; set; }
        [Column("modify_timestamp_tz")]
        public short? ModifyTimestampTz { get; set; }
        [Column("mothers_maiden_name")]
        public string MothersMaidenName { get; set; }
        [Column("uds_ihs_elig_status_id")]
        public Guid? UdsIhsEligStatusId { get; set; }
        [Column("uds_tribal_class_id")]
        public Guid? UdsTribalClassId { get; set; }
        [Column("uds_decendancy_id")]
        public Guid? UdsDecendancyId { get; set; }
        /// <summary>
        /// Like the other dates this is a string, so the consent date format is up to the writer.
        /// </summary>
        [Column("uds_consent_to_treat_date")]
        public string UdsConsentToTreatDate { get; set; }
        [Column("community_code_id")]
        public Guid? CommunityCodeId { get; set; }
        [Column("ethnicity")]
        public string Ethnicity { get; set; }
        [Column("ethnicity_id")]
        public Guid? EthnicityId { get; set; }
        [Column("primary_dental_prov_id")]
        public Guid? PrimaryDentalProvId { get; set; }
        [Column("primary_dental_prov_name")]
        public string PrimaryDentalProvName { get; set; }
        [Column("cell_phone")]
        public string CellPhone { get; set; }
        [Column("cell_phone_comment")]
        public string CellPhoneComment { get; set; }
        /// <summary>
        /// Address type follows the same text-plus-id pattern for both addresses.
        /// </summary>
        [Column("address_type")]
        public string AddressType { get; set; }
        [Column("sec_address_type")]
        public string SecAddressType { get; set; }
        [Column("address_type_id")]
        public Guid? AddressTypeId { get; set; }
        [Column("sec_address_type_id")]
        public Guid? SecAddressTypeId { get; set; }
        /// <summary>
        /// The soundex codes are stored columns. This class does not compute them from LastName or
        /// FirstName, so whoever writes them keeps them consistent.
        /// </summary>
        [Column("soundex_last_name")]
        public string SoundexLastName { get; set; }
        [Column("soundex_first_name")]
        public string SoundexFirstName { get; set; }
        /// <summary>
        /// Prefix and suffix exist three ways: text (Prefix, Suffix), the ids here, and the *_old
        /// copies below.
        /// </summary>
        [Column("prefix_id")]
        public Guid? PrefixId { get; set; }
        [Column("suffix_id")]
        public Guid? SuffixId { get; set; }
        [Column("prefix_old")]
        public string PrefixOld { get; set; }
        [Column("suffix_old")]
        public string SuffixOld { get; set; }
        /// <summary>
        /// Cause of death is stored both as free text and as a code string.
        /// </summary>
        [Column("cause_of_death")]
        public string CauseofDeath { get; set; }
        [Column("cause_of_death_code")]
        public string CauseofDeathCode { get; set; }
        [Column("birth_mother_lname")]
        public string BirthMotherLName { get; set; }
        [Column("birth_mother_fname")]
        public string BirthMotherFName { get; set; }
        /// <summary>
        /// ExpiredTime is the only DateTime in the class, and its offset sits in ExpiredTimeTz as a
        /// nullable short.
        /// </summary>
        [Column("expired_time")]
        public DateTime? ExpiredTime { get; set; }
        [Column("expired_time_tz")]
        public short? ExpiredTimeTz { get; set; }
        /// <summary>
        /// The channel flags are strings, and no Y/N rule is enforced here.
        /// </summary>
        [Column("email_ind")]
        public string EmailInd { get; set; }
        [Column("phone_ind")]
        public string PhoneInd { get; set; }
        [Column("portal_ind")]
        public string PortalInd { get; set; }
        [Column("sms_ind")]
        public string SMSInd { get; set; }
        [Column("voice_ind")]
        public string VoiceInd { get; set; }
        [Column("optout_ind")]
        public string OptoutInd { get; set; }
        /// <summary>
        /// The merge flag and station id are plain strings; this class does no merging.
        /// </summary>
        [Column("person_merge_flag")]
        public string PersonMergeFlag { get; set; }
        [Column("notific_pref_ind")]
        public string NotificPrefInd { get; set; }
        [Column("person_merge_station_id")]
        public string PersonMergeStationId { get; set; }
    }
   
}
