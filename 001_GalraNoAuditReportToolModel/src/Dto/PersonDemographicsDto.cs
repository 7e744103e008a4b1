/*
 * Holds one person's full demographic record as flat, settable properties with snake_case names,
 * and implements IPerson so it can be passed wherever that interface is expected. There is no
 * behaviour: every value is whatever the code that fills the object puts there. Most looked-up
 * attributes appear twice, as a nullable Guid id and a matching display string. The primary
 * address and phone fields are repeated by sec_ fields for a second address. Audit fields for who
 * created and modified the record, and when, close the list.
 */
using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Implements IPerson, so code written against that interface can take this richer record as
    /// well as the smaller person types.
    /// </summary>
    public class PersonDemographicsDto : Interfaces.IPerson
    {
        /// <summary>
        /// person_id is a non-nullable Guid, so unlike the optional lookup ids below it can never
        /// be null.
        /// </summary>
        public Guid person_id { get; set; }
        public string first_name { get; set; }
        public string last_name { get; set; }
        public string middle_name { get; set; }
        /// <summary>
        /// This nullable id and the string after it form a pair; the same pairing recurs for
        /// suffix, country, county, contact preference, care providers, language, religion, church
        /// and address type. The two halves are independent auto-properties, so setting one never
        /// updates the other.
        /// </summary>
        public Guid? prefix_id { get; set; }
        public string prefix { get; set; }
        public Guid? suffix_id { get; set; }
        public string suffix { get; set; }
        public string nickname { get; set; }
        public string prior_last_name { get; set; }
        /// <summary>
        /// Phone numbers are plain strings; no format or length is enforced here, and the
        /// extension, comment and enable_ flag for each number live in separate properties further
        /// down.
        /// </summary>
        public string home_phone { get; set; }
        public string sec_home_phone { get; set; }
        public string day_phone { get; set; }
        public string alt_phone { get; set; }
        public string cell_phone { get; set; }
        public string email_address { get; set; }
        public string contact_seq { get; set; }
        /// <summary>
        /// The primary address block; the sec_ properties from sec_address_line_1 onward repeat the
        /// same shape for a second address.
        /// </summary>
        public string address_line_1 { get; set; }
        public string address_line_2 { get; set; }
        public string city { get; set; }
        public string state { get; set; }
        public string zip { get; set; }
        public Guid? country_id { get; set; }
        public string country { get; set; }
        public Guid? county_id { get; set; }
        public string county { get; set; }
        public string sec_address_line_1 { get; set; }
        public string sec_address_line_2 { get; set; }
        public string sec_city { get; set; }
        public string sec_state { get; set; }
        public string sec_zip { get; set; }
        public Guid? sec_country_id { get; set; }
        public string sec_country { get; set; }
        public Guid? sec_county_id { get; set; }
        public string sec_county { get; set; }
        public string sex { get; set; }
        /// <summary>
        /// date_of_birth is a string rather than a DateTime, so any parsing or format check is left
        /// to the code that reads it; expired_date is held the same way.
        /// </summary>
        public string date_of_birth { get; set; }
        public string ssn { get; set; }
        public Guid? contact_pref_id { get; set; }
        public string contact_pref_desc { get; set; }
        public string marital_status { get; set; }
        public string student_status { get; set; }
        public Guid? primarycare_prov_id { get; set; }
        public string primarycare_prov_name { get; set; }
        public Guid? primary_dental_prov_id { get; set; }
        public string primary_dental_prov_name { get; set; }
        /// <summary>
        /// Indicator fields ending in _ind are strings, not bools, and the class does not restrict
        /// which values they may hold.
        /// </summary>
        public string veteran_ind { get; set; }
        public string expired_ind { get; set; }
        public string expired_date { get; set; }
        public string smoker_ind { get; set; }
        public string email_ind { get; set; }
        public string phone_ind { get; set; }
        public string portal_ind { get; set; }
        public string sms_ind { get; set; }
        public string voice_ind { get; set; }
        public string optout_ind { get; set; }
        public Guid? language_id { get; set; }
        public string language { get; set; }
        public string notific_pref_ind { get; set; }
        public Guid? religion_id { get; set; }
        public string religion { get; set; }
        public Guid? church_id { get; set; }
        public string church { get; set; }
        public string day_phone_ext { get; set; }
        public string alt_phone_ext { get; set; }
        public string int_home_phone { get; set; }
        public string int_work_phone { get; set; }
        public string int_zip { get; set; }
        /// <summary>
        /// The uds_ lookups are stored only as nullable Guid ids, with no matching display string
        /// on this class.
        /// </summary>
        public Guid? uds_homeless_status_id { get; set; }
        public Guid? uds_migrant_worker_status_id { get; set; }
        public Guid? uds_language_barrier_id { get; set; }
        public Guid? uds_primary_med_coverage_id { get; set; }
        public Guid? uds_pub_hsng_pri_care_id { get; set; }
        public Guid? uds_school_hlth_ctr_id { get; set; }
        public Guid? uds_tribal_affiliation_id { get; set; }
        public Guid? uds_blood_quantum_id { get; set; }
        public string uds_veteran_status { get; set; }
        public string self_pay_ind { get; set; }
        public string uds_consent_to_treat_ind { get; set; }
        public string uds_consent_to_treat_date { get; set; }
        public Guid? uds_ihs_elig_status_id { get; set; }
        public Guid? uds_tribal_class_id { get; set; }
        public Guid? uds_decendancy_id { get; set; }
        public Guid? community_code_id { get; set; }
        public string current_gender { get; set; }
        public string previous_first_name { get; set; }
        public string sexual_orientation { get; set; }
        public string preferred_pronoun { get; set; }
        public Guid? patient_status_id { get; set; }
        public Guid? patient_status_rsn_chng_id { get; set; }
        /// <summary>
        /// Fourteen numbered nullable Guid slots, ud_demo1_id through ud_demo14_id, each
        /// independent and null when unset.
        /// </summary>
        public Guid? ud_demo1_id { get; set; }
        public Guid? ud_demo2_id { get; set; }
        public Guid? ud_demo3_id { get; set; }
        public Guid? ud_demo4_id { get; set; }
        public Guid? ud_demo5_id { get; set; }
        public Guid? ud_demo6_id { get; set; }
        public Guid? ud_demo7_id { get; set; }
        public Guid? ud_demo8_id { get; set; }
        public Guid? ud_demo9_id { get; set; }
        public Guid? ud_demo10_id { get; set; }
        public Guid? ud_demo11_id { get; set; }
        public Guid? ud_demo12_id { get; set; }
        public Guid? ud_demo13_id { get; set; }
        public Guid? ud_demo14_id { get; set; }
        public string exempt_frm_person_merge { get; set; }
        public Guid? address_type_id { get; set; }
        public string address_type { get; set; }
        public Guid? sec_address_type_id { get; set; }
        public string sec_address_type { get; set; }
        public string home_phone_comment { get; set; }
        public string sec_home_phone_comment { get; set; }
        public string day_phone_comment { get; set; }
        public string alt_phone_desc { get; set; }
        public string alt_phone_comment { get; set; }
        public string email_address_comment { get; set; }
        public string cell_phone_comment { get; set; }
        public string other_id_number { get; set; }
        public string external_id { get; set; }
        public string contact_alert_ind { get; set; }
        public string mothers_maiden_name { get; set; }
        public string enable_home_phone_ind { get; set; }
        public string enable_day_phone_ind { get; set; }
        public string enable_cell_phone_ind { get; set; }
        public string enable_alt_phone_ind { get; set; }
        public string enable_sec_hm_phone_ind { get; set; }
        public string enable_int_phone_ind { get; set; }
        public string enable_email_address_ind { get; set; }
        public string birth_mothers_lname { get; set; }
        public string birth_mothers_fname { get; set; }
        public string birth_mothers_mname { get; set; }
        /// <summary>
        /// expired_time is a nullable DateTime with its time-zone value kept apart in the nullable
        /// short expired_time_tz; the create and modify timestamps below follow the same split.
        /// </summary>
        public DateTime? expired_time { get; set; }
        public short? expired_time_tz { get; set; }
        public string enterprise_chart_ind { get; set; }
        public string other_reason_so { get; set; }
        /// <summary>
        /// created_by and modified_by are non-nullable ints and the two timestamps are non-nullable
        /// DateTimes, so an instance whose audit fields were never set carries 0 and
        /// DateTime.MinValue rather than null.
        /// </summary>
        public int created_by { get; set; }
        public DateTime create_timestamp { get; set; }
        public short? create_timestamp_tz { get; set; }
        public int modified_by { get; set; }
        public DateTime modify_timestamp { get; set; }
        public short? modify_timestamp_tz { get; set; }
        public string provenance_info { get; set; }
    }
}
