namespace GalraNo.AuditReportTool.Model.Options
{
    using GalraNo.AuditReportTool.Model.Enumerables;
    using GalraNo.AuditReportTool.Model.Interfaces;

    /// <summary>
    /// This class is used for getting the values from person manager.
    /// </summary>
    public class PersonManagerOptionSet : IOptionSet
    {
        /// <summary>
        /// Gets or sets patient_share_type.
        /// </summary>
        [Option(OptionType.UserFilter, "patient_share_type")]
        public string patient_share_type { get; set; }

        /// <summary>
        /// This property contains the scoping level of the user
        /// non-restricted user value will be 0
        /// privacy level restricted user value will be 1
        /// Document restricted user value will be 2
        /// Patient/Document restricted user value will be 3.
        /// </summary>
        [Option(OptionType.SystemInformation, "scoping_level")]
        public int scoping_level { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether Add_to_Inclusion_List_from_Patient_Lookup.
        /// </summary>
        [Option(OptionType.Preference, "136")]
        public bool Add_to_Inclusion_List_from_Patient_Lookup { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether Enterprise_Chart.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "enterprise_chart_ind")]
        public bool enterprise_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether is_LBS_Checking_Enable.
        /// </summary>
        [Option(OptionType.PracticeMisc, "lbs_dup_chk_ind")]
        public bool lbs_dup_chk_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether is_Suffix_Prefix_dup_check.
        /// </summary>
        [Option(OptionType.PracticeMisc, "suf_pre_fixes_ind")]
        public bool suf_pre_fixes_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether is_SS_in_Alerts.
        /// </summary>
        [Option(OptionType.PracticeMisc, "ss_dup_chk_ind")]
        public bool ss_dup_chk_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether is_exclude_SSN.
        /// </summary>
        [Option(OptionType.PracticeMisc, "exclude_ssn_all_ind")]
        public bool exclude_ssn_all_ind { get; set; }

        /// <summary>
        /// Gets or sets exclude_ssn.
        /// </summary>
        [Option(OptionType.PracticeMisc, "exclude_ssn")]
        public string exclude_ssn { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether notification_pref_ind.
        /// </summary>
        [Option(OptionType.PracticeMisc, "notification_pref_ind")]
        public bool notification_pref_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_notific_pref_ind.
        /// </summary>
        [Option(OptionType.PracticeMisc, "req_notific_pref_ind")]
        public bool req_notific_pref_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether disp_contact_pref_ind.
        /// </summary>
        [Option(OptionType.PracticeMisc, "disp_contact_pref_ind")]
        public bool disp_contact_pref_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_contact_pref_ind.
        /// </summary>
        [Option(OptionType.PracticeMisc, "req_contact_pref_ind")]
        public bool req_contact_pref_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether prac_level_ins_ind.
        /// </summary>
        [Option(OptionType.PracticeMisc, "prac_level_ins_ind")]
        public bool prac_level_ins_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_race_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_race_ind")]
        public bool req_race_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether race_show_general_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "race_show_general_ind")]
        public bool race_show_general_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether race_show_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "race_show_uds_ind")]
        public bool race_show_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets ud_demographic1.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demographic1")]
        public string ud_demographic1 { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_ethnicity_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_ethnicity_ind")]
        public bool req_ethnicity_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demographic2_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demographic2_ind")]
        public bool require_ud_demographic2_ind { get; set; }

        /// <summary>
        /// Gets or sets ud_demographic2.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demographic2")]
        public string ud_demographic2 { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demographic3_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demographic3_ind")]
        public bool require_ud_demographic3_ind { get; set; }

        /// <summary>
        /// Gets or sets ud_demographic3.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demographic3")]
        public string ud_demographic3 { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demographic4_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demographic4_ind")]
        public bool require_ud_demographic4_ind { get; set; }

        /// <summary>
        /// Gets or sets ud_demographic4.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demographic4")]
        public string ud_demographic4 { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether uds_field_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "uds_field_ind")]
        public bool uds_field_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_homeless_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_homeless_uds_ind")]
        public bool req_homeless_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_mig_wrkr_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_mig_wrkr_uds_ind")]
        public bool req_mig_wrkr_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_lang_bar_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_lang_bar_uds_ind")]
        public bool req_lang_bar_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_prim_cov_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_prim_cov_uds_ind")]
        public bool req_prim_cov_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_pub_hsng_pri_care_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_pub_hsng_pri_care_uds_ind")]
        public bool req_pub_hsng_pri_care_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_school_hlth_ctr_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_school_hlth_ctr_uds_ind")]
        public bool req_school_hlth_ctr_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_tribal_affiliation_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_tribal_affiliation_uds_ind")]
        public bool req_tribal_affiliation_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_blood_quantum_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_blood_quantum_uds_ind")]
        public bool req_blood_quantum_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_veteran_status_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_veteran_status_uds_ind")]
        public bool req_veteran_status_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_ihs_el_sts_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_ihs_el_sts_uds_ind")]
        public bool req_ihs_el_sts_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_trib_class_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_trib_class_uds_ind")]
        public bool req_trib_class_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_decendancy_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_decendancy_uds_ind")]
        public bool req_decendancy_uds_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_comm_code_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_comm_code_ind")]
        public bool req_comm_code_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_current_gender_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_current_gender_ind")]
        public bool req_current_gender_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_Gender_Identity_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_Gender_Identity_ind")]
        public bool req_Gender_Identity_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_Sexual_Orientation_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_Sexual_Orientation_ind")]
        public bool req_Sexual_Orientation_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_Preferred_Pronoun_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_Preferred_Pronoun_ind")]
        public bool req_Preferred_Pronoun_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether current_gender_protected_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "current_gender_protected_ind")]
        public bool current_gender_protected_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether gender_identity_protected_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "gender_identity_protected_ind")]
        public bool gender_identity_protected_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether preferred_pronoun_protected_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "preferred_pronoun_protected_ind")]
        public bool preferred_pronoun_protected_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether sexual_orientation_protected_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "sexual_orientation_protected_ind")]
        public bool sexual_orientation_protected_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo1_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo1_ind")]
        public bool require_ud_demo1_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo2_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo2_ind")]
        public bool require_ud_demo2_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo3_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo3_ind")]
        public bool require_ud_demo3_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo4_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo4_ind")]
        public bool require_ud_demo4_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo5_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo5_ind")]
        public bool require_ud_demo5_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo6_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo6_ind")]
        public bool require_ud_demo6_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo7_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo7_ind")]
        public bool require_ud_demo7_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo8_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo8_ind")]
        public bool require_ud_demo8_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo9_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo9_ind")]
        public bool require_ud_demo9_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo10_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo10_ind")]
        public bool require_ud_demo10_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo11_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo11_ind")]
        public bool require_ud_demo11_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo12_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo12_ind")]
        public bool require_ud_demo12_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo13_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo13_ind")]
        public bool require_ud_demo13_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo14_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo14_ind")]
        public bool require_ud_demo14_ind { get; set; }

        /// <summary>
        /// Gets or sets ud_demo1.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo1")]
        public string ud_demo1 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo2.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo2")]
        public string ud_demo2 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo3.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo3")]
        public string ud_demo3 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo4.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo4")]
        public string ud_demo4 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo5.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo5")]
        public string ud_demo5 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo6.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo6")]
        public string ud_demo6 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo7.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo7")]
        public string ud_demo7 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo8.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo8")]
        public string ud_demo8 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo9.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo9")]
        public string ud_demo9 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo10.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo10")]
        public string ud_demo10 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo11.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo11")]
        public string ud_demo11 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo12.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo12")]
        public string ud_demo12 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo13.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo13")]
        public string ud_demo13 { get; set; }

        /// <summary>
        /// Gets or sets ud_demo14.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "ud_demo14")]
        public string ud_demo14 { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether current_gender_general_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "current_gender_general_ind")]
        public bool current_gender_general_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether current_gender_UDS_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "current_gender_UDS_ind")]
        public bool current_gender_UDS_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether gender_Identity_general_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "gender_Identity_general_ind")]
        public bool gender_Identity_general_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether gender_Identity_UDS_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "gender_Identity_UDS_ind")]
        public bool gender_Identity_UDS_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether sexual_Orientation_general_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "sexual_Orientation_general_ind")]
        public bool sexual_Orientation_general_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether sexual_Orientation_UDS_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "sexual_Orientation_UDS_ind")]
        public bool sexual_Orientation_UDS_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether preferred_Pronoun_general_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "preferred_Pronoun_general_ind")]
        public bool preferred_Pronoun_general_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether preferred_Pronoun_UDS_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "preferred_Pronoun_UDS_ind")]
        public bool preferred_Pronoun_UDS_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo1_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo1_chart_ind")]
        public bool require_ud_demo1_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo2_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo2_chart_ind")]
        public bool require_ud_demo2_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo3_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo3_chart_ind")]
        public bool require_ud_demo3_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo4_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo4_chart_ind")]
        public bool require_ud_demo4_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo5_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo5_chart_ind")]
        public bool require_ud_demo5_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo6_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo6_chart_ind")]
        public bool require_ud_demo6_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo7_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo7_chart_ind")]
        public bool require_ud_demo7_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo8_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo8_chart_ind")]
        public bool require_ud_demo8_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo9_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo9_chart_ind")]
        public bool require_ud_demo9_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo10_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo10_chart_ind")]
        public bool require_ud_demo10_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo11_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo11_chart_ind")]
        public bool require_ud_demo11_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo12_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo12_chart_ind")]
        public bool require_ud_demo12_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo13_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo13_chart_ind")]
        public bool require_ud_demo13_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether require_ud_demo14_chart_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "require_ud_demo14_chart_ind")]
        public bool require_ud_demo14_chart_ind { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether req_fam_info_uds_ind.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "req_fam_info_uds_ind")]
        public bool req_fam_info_uds_ind { get; set; }
    }
}
