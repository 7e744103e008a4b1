/*
 * Maps rows of the person table onto a class whose properties carry column names, the key and
 * validation rules through data annotations, with each property named exactly like its column.
 * Alongside the columns, the class holds two static lookup tables that every instance shares. The
 * first turns a request type and one of its property names into the person columns that property
 * corresponds to. The second lists audit columns that sit outside that mapping. Both tables are
 * read through instance properties, so any Person object hands back the same two objects.
 */
using GalraNo.AuditReportTool.Model.Interfaces;
using GalraNo.AuditReportTool.Model.Requests;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    /// <summary>
    /// [Table] binds the class to the person table. Each [Column] below repeats its property's name
    /// as a string, so renaming a property must leave that string alone to stay on the same column.
    /// </summary>
    [Table("person")]
    public class Person : IPerson, IPersonNumber
    {
        /// <summary>
        /// Two-level lookup: the outer key is a request type, and PersonRequest is the only entry.
        /// The inner key is a property name on that type, compared with OrdinalIgnoreCase, so
        /// "isselfpayer" finds the same entry as "IsSelfPayer". Each value is a list of column
        /// names, with one per entry here; for example IsSelfPayer yields self_pay_ind. Keys come
        /// from nameof, so renaming a PersonRequest property renames its key, but the column
        /// strings must be kept in step with the [Column] names below by hand. The indexer throws
        /// KeyNotFoundException for an unlisted type or name.
        /// </summary>
        private static readonly IReadOnlyDictionary<System.Type, IReadOnlyDictionary<string, List<string>>> m_PatchRequestPropertyMappings = new Dictionary<System.Type, IReadOnlyDictionary<string, List<string>>>()
        {
            [typeof(PersonRequest)] = new Dictionary<string, List<string>>(System.StringComparer.OrdinalIgnoreCase)
            {
               [nameof(PersonRequest.UdsBloodQuantumId)] = new List<string>() { "uds_blood_quantum_id" },
               [nameof(PersonRequest.UdsConsentToTreatDate)] = new List<string>() { "uds_consent_to_treat_date" },
               [nameof(PersonRequest.UdsHasConsentToTreat)] = new List<string>() { "uds_consent_to_treat_ind" },
               [nameof(PersonRequest.UdsDecendancyId)] = new List<string>() { "uds_decendancy_id" },
               [nameof(PersonRequest.UdsHomelessStatusId)] = new List<string>() { "uds_homeless_status_id" },
               [nameof(PersonRequest.UdsIhsEligibilityStatusId)] = new List<string>() { "uds_ihs_elig_status_id" },
               [nameof(PersonRequest.UdsLanguageBarrierId)] = new List<string>() { "uds_language_barrier_id" },
               [nameof(PersonRequest.UdsMigrantWorkerStatusId)] = new List<string>() { "uds_migrant_worker_status_id" },
               [nameof(PersonRequest.UdsPrimaryMedicalCoverageId)] = new List<string>() { "uds_primary_med_coverage_id" },
               [nameof(PersonRequest.IsSelfPayer)] = new List<string>() { "self_pay_ind" },
               [nameof(PersonRequest.UdsPublicHousingPrimaryCareId)] = new List<string>() { "uds_pub_hsng_pri_care_id" },
               [nameof(PersonRequest.UdsSchoolBasedHealthCenterId)] = new List<string>() { "uds_school_hlth_ctr_id" },
               [nameof(PersonRequest.UdsTribalAffiliationId)] = new List<string>() { "uds_tribal_affiliation_id" },
               [nameof(PersonRequest.UdsTribalClassId)] = new List<string>() { "uds_tribal_class_id" },
               [nameof(PersonRequest.UdsVeteranStatus)] = new List<string>() { "uds_veteran_status" },
            }
        };

        /// <summary>
        /// Names the audit columns modified_by, modify_timestamp and modify_timestamp_tz, none of
        /// which appear in the request mapping above; the list is built once and shared.
        /// </summary>
        private static readonly IReadOnlyList<string> m_AdditionalColumnsToPatch = new List<string>()
        {
            "modified_by",
            "modify_timestamp",
            "modify_timestamp_tz"
        };

        /// <summary>
        /// Exposes the static table through an instance member, so every Person returns the same
        /// dictionary and no instance can hold its own copy.
        /// </summary>
        public IReadOnlyDictionary<System.Type, IReadOnlyDictionary<string, List<string>>> PatchRequestPropertyMappings => m_PatchRequestPropertyMappings;

        /// <summary>
        /// Same shared-static pattern as above: every instance returns the one audit column list.
        /// </summary>
        public IReadOnlyList<string> AdditionalColumnsToPatch => m_AdditionalColumnsToPatch;

        /// <summary>
        /// Primary key; Order = 1 fixes its position among key columns. As a non-nullable Guid it
        /// holds Guid.Empty until set, and [Required] does not reject that, because it only fails
        /// on null or blank strings.
        /// </summary>
        [Key]
        [Required]
        [Column("person_id", Order = 1)]
        public System.Guid person_id { get; set; }

        /// <summary>
        /// AllowEmptyStrings = true makes validation accept "" but still reject null, and
        /// StringLength(5) caps the length: "" passes, while null and "123456" fail.
        /// </summary>
        [Required(AllowEmptyStrings = true)]
        [Column("enterprise_id")]
        [StringLength(5)]
        public string enterprise_id { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("practice_id")]
        [StringLength(4)]
        public string practice_id { get; set; }

        /// <summary>
        /// Unlike enterprise_id and practice_id, plain [Required] rejects null, "" and
        /// whitespace-only text such as "   ", so a site code needs at least one non-space
        /// character within its 3.
        /// </summary>
        [Required]
        [Column("site_id")]
        [StringLength(3)]
        public string site_id { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("first_name")]
        [StringLength(60)]
        public string first_name { get; set; }

        /// <summary>
        /// Without [Required], null passes validation and only the 25-character limit applies; the
        /// same holds for every optional string column below.
        /// </summary>
        [Column("middle_name")]
        [StringLength(25)]
        public string middle_name { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("last_name")]
        [StringLength(60)]
        public string last_name { get; set; }

        [Column("prefix")]
        [StringLength(12)]
        public string prefix { get; set; }

        [Column("degree")]
        [StringLength(12)]
        public string degree { get; set; }

        [Column("suffix")]
        [StringLength(12)]
        public string suffix { get; set; }

        [Column("nickname")]
        [StringLength(60)]
        public string nickname { get; set; }

        [Column("prior_last_name")]
        [StringLength(40)]
        public string prior_last_name { get; set; }

        /// <summary>
        /// The date is held as text of at most 8 characters, so validation checks only its length,
        /// never that the text forms a real date.
        /// </summary>
        [Column("date_of_birth")]
        [StringLength(8)]
        public string date_of_birth { get; set; }

        [Column("home_phone")]
        [StringLength(10)]
        public string home_phone { get; set; }

        [Column("sec_home_phone")]
        [StringLength(10)]
        public string sec_home_phone { get; set; }

        [Column("day_phone")]
        [StringLength(10)]
        public string day_phone { get; set; }

        [Column("alt_phone")]
        [StringLength(10)]
        public string alt_phone { get; set; }

        [Column("cell_phone")]
        [StringLength(10)]
        public string cell_phone { get; set; }

        [Column("email_address")]
        [StringLength(80)]
        public string email_address { get; set; }

        [Column("address_line_1")]
        [StringLength(55)]
        public string address_line_1 { get; set; }

        [Column("address_line_2")]
        [StringLength(55)]
        public string address_line_2 { get; set; }

        [Column("city")]
        [StringLength(35)]
        public string city { get; set; }

        [Column("state")]
        [StringLength(3)]
        public string state { get; set; }

        [Column("zip")]
        [StringLength(9)]
        public string zip { get; set; }

        [Column("country")]
        [StringLength(100)]
        public string country { get; set; }

        /// <summary>
        /// The single-character limit is the only check, so validation accepts any one character
        /// here.
        /// </summary>
        [Column("sex")]
        [StringLength(1)]
        public string sex { get; set; }

        [Column("ssn")]
        [StringLength(9)]
        public string ssn { get; set; }

        [Column("marital_status")]
        [StringLength(1)]
        public string marital_status { get; set; }

        [Column("primarycare_prov_name")]
        [StringLength(75)]
        public string primarycare_prov_name { get; set; }

        /// <summary>
        /// Nullable Guid columns like this one are optional, and no annotation constrains their
        /// value.
        /// </summary>
        [Column("image_id")]
        public Guid? image_id { get; set; }

        /// <summary>
        /// [Required] on a non-nullable DateTime can never fail, since the value is never null. An
        /// unset property stays DateTime.MinValue and still passes. This column is also named in
        /// the audit column list.
        /// </summary>
        [Required]
        [Column("modify_timestamp")]
        public System.DateTime modify_timestamp { get; set; }

        /// <summary>
        /// As with modify_timestamp, [Required] on an int never fails, so an unset 0 passes
        /// validation; this column is in the audit column list too.
        /// </summary>
        [Required]
        [Column("modified_by")]
        public int modified_by { get; set; }

        [Column("contact_seq")]
        [StringLength(10)]
        public string contact_seq { get; set; }

        /// <summary>
        /// This flag accepts "" but not null, and holds at most one character.
        /// </summary>
        [Required(AllowEmptyStrings = true)]
        [Column("expired_ind")]
        [StringLength(1)]
        public string expired_ind { get; set; }

        /// <summary>
        /// The person number accepts "" but not null, with up to 12 characters.
        /// </summary>
        [Required(AllowEmptyStrings = true)]
        [Column("person_nbr")]
        [StringLength(12)]
        public string person_nbr { get; set; }

        [Column("other_id_number")]
        [StringLength(15)]
        public string other_id_number { get; set; }

        /// <summary>
        /// Plain [Required] on this one-character flag rejects "", unlike expired_ind above, so
        /// every row needs a non-blank value.
        /// </summary>
        [Required]
        [Column("smoker_ind")]
        [StringLength(1)]
        public string smoker_ind { get; set; }

        [Column("ethnicity_id")]
        public Guid? ethnicity_id { get; set; }

        [Column("language_id")]
        public Guid? language_id { get; set; }

        [Column("county")]
        [StringLength(100)]
        public string county { get; set; }

        [Column("country_id")]
        public Guid? country_id { get; set; }

        [Column("county_id")]
        public Guid? county_id { get; set; }

        [Column("sec_address_line_1")]
        [StringLength(55)]
        public string sec_address_line_1 { get; set; }

        [Column("sec_address_line_2")]
        [StringLength(55)]
        public string sec_address_line_2 { get; set; }

        [Column("sec_city")]
        [StringLength(35)]
        public string sec_city { get; set; }

        [Column("sec_state")]
        [StringLength(3)]
        public string sec_state { get; set; }

        [Column("sec_zip")]
        [StringLength(9)]
        public string sec_zip { get; set; }

        [Column("sec_country_id")]
        public Guid? sec_country_id { get; set; }

        [Column("sec_county_id")]
        public Guid? sec_county_id { get; set; }

        [Column("sec_country")]
        [StringLength(100)]
        public string sec_country { get; set; }

        [Column("sec_county")]
        [StringLength(100)]
        public string sec_county { get; set; }

        [Column("day_phone_ext")]
        [StringLength(10)]
        public string day_phone_ext { get; set; }

        [Column("alt_phone_desc")]
        [StringLength(25)]
        public string alt_phone_desc { get; set; }

        [Column("alt_phone_ext")]
        [StringLength(5)]
        public string alt_phone_ext { get; set; }

        /// <summary>
        /// The death date is kept as 8-character text, while expired_time and expired_time_tz
        /// further down hold a time value and a short beside it.
        /// </summary>
        [Column("expired_date")]
        [StringLength(8)]
        public string expired_date { get; set; }

        /// <summary>
        /// The flag must be non-blank like smoker_ind. It differs from uds_veteran_status, which is
        /// optional and is the column the request mapping targets.
        /// </summary>
        [Required]
        [Column("veteran_ind")]
        [StringLength(1)]
        public string veteran_ind { get; set; }

        [Column("race_id")]
        public Guid? race_id { get; set; }

        [Column("religion_id")]
        public Guid? religion_id { get; set; }

        [Column("church_id")]
        public Guid? church_id { get; set; }

        [Column("race")]
        [StringLength(100)]
        public string race { get; set; }

        [Column("language")]
        [StringLength(100)]
        public string language { get; set; }

        [Column("religion")]
        [StringLength(100)]
        public string religion { get; set; }

        [Column("church")]
        [StringLength(100)]
        public string church { get; set; }

        [Column("student_status")]
        [StringLength(1)]
        public string student_status { get; set; }

        [Column("primarycare_prov_id")]
        public Guid? primarycare_prov_id { get; set; }

        [Column("external_id")]
        [StringLength(20)]
        public string external_id { get; set; }

        [Column("int_home_phone")]
        [StringLength(20)]
        public string int_home_phone { get; set; }

        [Column("int_work_phone")]
        [StringLength(20)]
        public string int_work_phone { get; set; }

        [Column("int_zip")]
        [StringLength(12)]
        public string int_zip { get; set; }

        /// <summary>
        /// An unset value passes [Required] here, as it does for modified_by, because an int is
        /// never null.
        /// </summary>
        [Required]
        [Column("created_by")]
        public int created_by { get; set; }

        /// <summary>
        /// A create time left at DateTime.MinValue still passes validation, since [Required] only
        /// rejects null.
        /// </summary>
        [Required]
        [Column("create_timestamp")]
        public System.DateTime create_timestamp { get; set; }

        /// <summary>
        /// This column and the three after it are targets of the request mapping, reached from
        /// UdsHomelessStatusId, UdsMigrantWorkerStatusId, UdsLanguageBarrierId and
        /// UdsPrimaryMedicalCoverageId.
        /// </summary>
        [Column("uds_homeless_status_id")]
        public Guid? uds_homeless_status_id { get; set; }

        [Column("uds_migrant_worker_status_id")]
        public Guid? uds_migrant_worker_status_id { get; set; }

        [Column("uds_language_barrier_id")]
        public Guid? uds_language_barrier_id { get; set; }

        [Column("uds_primary_med_coverage_id")]
        public Guid? uds_primary_med_coverage_id { get; set; }

        [Column("note")]
        [StringLength(255)]
        public string note { get; set; }

        [Column("home_phone_comment")]
        [StringLength(50)]
        public string home_phone_comment { get; set; }

        [Column("day_phone_comment")]
        [StringLength(50)]
        public string day_phone_comment { get; set; }

        [Column("alt_phone_comment")]
        [StringLength(50)]
        public string alt_phone_comment { get; set; }

        [Column("sec_home_phone_comment")]
        [StringLength(50)]
        public string sec_home_phone_comment { get; set; }

        [Column("email_address_comment")]
        [StringLength(50)]
        public string email_address_comment { get; set; }

        [Column("contact_pref_id")]
        public Guid? contact_pref_id { get; set; }

        [Column("contact_pref_desc")]
        [StringLength(50)]
        public string contact_pref_desc { get; set; }

        /// <summary>
        /// This contact flag must be non-blank, unlike the optional contact_pref_desc above it.
        /// </summary>
        [Required]
        [Column("contact_alert_ind")]
        [StringLength(1)]
        public string contact_alert_ind { get; set; }

        /// <summary>
        /// The two columns here are mapped from UdsPublicHousingPrimaryCareId and
        /// UdsSchoolBasedHealthCenterId, whose names shorten differently from the column names.
        /// </summary>
        [Column("uds_pub_hsng_pri_care_id")]
        public Guid? uds_pub_hsng_pri_care_id { get; set; }

        [Column("uds_school_hlth_ctr_id")]
        public Guid? uds_school_hlth_ctr_id { get; set; }

        /// <summary>
        /// The request mapping routes IsSelfPayer to this column. Because it is plainly [Required],
        /// a null or blank value fails validation.
        /// </summary>
        [Required]
        [Column("self_pay_ind")]
        [StringLength(1)]
        public string self_pay_ind { get; set; }

        /// <summary>
        /// These optional Guids are mapped from UdsTribalAffiliationId and UdsBloodQuantumId.
        /// </summary>
        [Column("uds_tribal_affiliation_id")]
        public Guid? uds_tribal_affiliation_id { get; set; }

        [Column("uds_blood_quantum_id")]
        public Guid? uds_blood_quantum_id { get; set; }

        [Column("uds_veteran_status")]
        [StringLength(1)]
        public string uds_veteran_status { get; set; }

        /// <summary>
        /// The mapping sends UdsHasConsentToTreat here. The column must hold one non-blank
        /// character, while the matching date at uds_consent_to_treat_date may be null.
        /// </summary>
        [Required]
        [Column("uds_consent_to_treat_ind")]
        [StringLength(1)]
        public string uds_consent_to_treat_ind { get; set; }

        [Column("community_code_old")]
        [StringLength(200)]
        public string community_code_old { get; set; }

        [Column("mothers_maiden_name")]
        [StringLength(60)]
        public string mothers_maiden_name { get; set; }

        /// <summary>
        /// Unlike create_timestamp, this companion short may be null.
        /// </summary>
        [Column("create_timestamp_tz")]
        public short? create_timestamp_tz { get; set; }

        /// <summary>
        /// This column is named in the audit column list even though it is nullable, so a null
        /// passes validation.
        /// </summary>
        [Column("modify_timestamp_tz")]
        public short? modify_timestamp_tz { get; set; }

        /// <summary>
        /// These three optional Guids are mapped from UdsIhsEligibilityStatusId, UdsTribalClassId
        /// and UdsDecendancyId.
        /// </summary>
        [Column("uds_ihs_elig_status_id")]
        public Guid? uds_ihs_elig_status_id { get; set; }

        [Column("uds_tribal_class_id")]
        public Guid? uds_tribal_class_id { get; set; }

        [Column("uds_decendancy_id")]
        public Guid? uds_decendancy_id { get; set; }

        /// <summary>
        /// The date is kept as 8-character text, mapped from UdsConsentToTreatDate; only its length
        /// is validated.
        /// </summary>
        [Column("uds_consent_to_treat_date")]
        [StringLength(8)]
        public string uds_consent_to_treat_date { get; set; }

        [Column("community_code_id")]
        public Guid? community_code_id { get; set; }

        [Column("ethnicity")]
        [StringLength(40)]
        public string ethnicity { get; set; }

        [Column("primary_dental_prov_id")]
        public Guid? primary_dental_prov_id { get; set; }

        [Column("primary_dental_prov_name")]
        [StringLength(30)]
        public string primary_dental_prov_name { get; set; }

        [Column("cell_phone_comment")]
        [StringLength(50)]
        public string cell_phone_comment { get; set; }

        [Column("address_type")]
        [StringLength(100)]
        public string address_type { get; set; }

        [Column("sec_address_type")]
        [StringLength(100)]
        public string sec_address_type { get; set; }

        [Column("address_type_id")]
        public Guid? address_type_id { get; set; }

        [Column("sec_address_type_id")]
        public Guid? sec_address_type_id { get; set; }

        /// <summary>
        /// These two columns must be non-blank and hold at most 4 characters. Nothing in this class
        /// computes them, so whoever builds a Person has to set them before validation passes.
        /// </summary>
        [Required]
        [Column("soundex_last_name")]
        [StringLength(4)]
        public string soundex_last_name { get; set; }

        [Required]
        [Column("soundex_first_name")]
        [StringLength(4)]
        public string soundex_first_name { get; set; }

        [Column("prefix_id")]
        public Guid? prefix_id { get; set; }

        [Column("suffix_id")]
        public Guid? suffix_id { get; set; }

        /// <summary>
        /// The prefix_old and suffix_old columns sit beside prefix_id and suffix_id and the plain
        /// prefix and suffix text columns, and no annotation links them.
        /// </summary>
        [Column("prefix_old")]
        [StringLength(12)]
        public string prefix_old { get; set; }

        [Column("suffix_old")]
        [StringLength(12)]
        public string suffix_old { get; set; }

        [Column("cause_of_death_code")]
        [StringLength(7)]
        public string cause_of_death_code { get; set; }

        [Column("cause_of_death")]
        [StringLength(255)]
        public string cause_of_death { get; set; }

        [Column("birth_mothers_lname")]
        [StringLength(60)]
        public string birth_mothers_lname { get; set; }

        [Column("birth_mothers_fname")]
        [StringLength(60)]
        public string birth_mothers_fname { get; set; }

        [Column("birth_mothers_mname")]
        [StringLength(60)]
        public string birth_mothers_mname { get; set; }

        /// <summary>
        /// This nullable time holds the time of death next to the text expired_date, and validation
        /// does not compare the two.
        /// </summary>
        [Column("expired_time")]
        public System.DateTime? expired_time { get; set; }

        [Column("expired_time_tz")]
        public short? expired_time_tz { get; set; }

        /// <summary>
        /// This flag and the six after it, through notific_pref_ind, are plainly [Required], so
        /// each needs one non-blank character.
        /// </summary>
        [Required]
        [Column("email_ind")]
        [StringLength(1)]
        public string email_ind { get; set; }

        [Required]
        [Column("phone_ind")]
        [StringLength(1)]
        public string phone_ind { get; set; }

        [Required]
        [Column("portal_ind")]
        [StringLength(1)]
        public string portal_ind { get; set; }

        [Required]
        [Column("sms_ind")]
        [StringLength(1)]
        public string sms_ind { get; set; }

        [Required]
        [Column("voice_ind")]
        [StringLength(1)]
        public string voice_ind { get; set; }

        [Required]
        [Column("optout_ind")]
        [StringLength(1)]
        public string optout_ind { get; set; }

        [Required]
        [Column("notific_pref_ind")]
        [StringLength(1)]
        public string notific_pref_ind { get; set; }

        /// <summary>
        /// These merge fields are optional, while exempt_frm_person_merge below accepts "" but not
        /// null.
        /// </summary>
        [Column("person_merge_station_id")]
        [StringLength(50)]
        public string person_merge_station_id { get; set; }

        [Column("person_merge_flag")]
        [StringLength(1)]
        public string person_merge_flag { get; set; }

        [Column("risk_level")]
        [StringLength(10)]
        public string risk_level { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("exempt_frm_person_merge")]
        [StringLength(1)]
        public string exempt_frm_person_merge { get; set; }

        [Column("sexual_orientation")]
        [StringLength(50)]
        public string sexual_orientation { get; set; }

        [Column("preferred_pronoun")]
        [StringLength(50)]
        public string preferred_pronoun { get; set; }

        /// <summary>
        /// This column and the six enable_*_ind flags after it accept "" but reject null, and each
        /// holds at most one character.
        /// </summary>
        [Required(AllowEmptyStrings = true)]
        [Column("enable_home_phone_ind")]
        [StringLength(1)]
        public string enable_home_phone_ind { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("enable_day_phone_ind")]
        [StringLength(1)]
        public string enable_day_phone_ind { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("enable_alt_phone_ind")]
        [StringLength(1)]
        public string enable_alt_phone_ind { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("enable_sec_hm_phone_ind")]
        [StringLength(1)]
        public string enable_sec_hm_phone_ind { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("enable_email_address_ind")]
        [StringLength(1)]
        public string enable_email_address_ind { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("enable_cell_phone_ind")]
        [StringLength(1)]
        public string enable_cell_phone_ind { get; set; }

        [Required(AllowEmptyStrings = true)]
        [Column("enable_int_phone_ind")]
        [StringLength(1)]
        public string enable_int_phone_ind { get; set; }

        /// <summary>
        /// These gender and naming fields are optional text with length caps only.
        /// </summary>
        [Column("current_gender")]
        [StringLength(25)]
        public string current_gender { get; set; }

        [Column("previous_first_name")]
        [StringLength(60)]
        public string previous_first_name { get; set; }

        [Column("other_reason_so")]
        [StringLength(50)]
        public string other_reason_so { get; set; }

        /// <summary>
        /// This column carries neither [Required] nor [StringLength], so validation puts no limit
        /// on null or on length.
        /// </summary>
        [Column("provenance_info")]
        public string provenance_info { get; set; }
    }
}
