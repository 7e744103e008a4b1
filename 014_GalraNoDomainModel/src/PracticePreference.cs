/*
 * Maps the per-practice settings row in practice_ud through NPoco. It is keyed by the same
 * practice_id string that Practice uses, so each practice has at most one settings row. Most
 * columns are numbered free-form string slots in the patient provider, encounter and billing
 * collections series, and their meaning is given only by the comments on them. Flags come in two
 * forms: text indicator columns held as strings, and a few columns held as bool. Numeric limits
 * are non-nullable ints, so a new instance carries 0 or false until they are set.
 */
using NPoco;
using System;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// AutoIncrement is false, so the caller supplies PracticeId on insert and NPoco uses it as
    /// given, without reading back a generated key. Because this key equals the Practice key, a
    /// lookup by a Practice's PracticeId finds its settings row.
    /// </summary>
    [TableName("practice_ud")]
    [PrimaryKey("practice_id", AutoIncrement = false)]
    public class PracticePreference
    {
        /// <summary>
        /// This is the only key column, and NPoco updates and deletes match rows on its value.
        /// Changing it on a loaded instance therefore points the write at a different practice.
        /// </summary>
        [Column("practice_id")]
        public string PracticeId { get; set; }
        /// <summary>
        /// MDA Primary usefield - Patient Visit Provider
        /// </summary>
        [Column("ud_pat_prov1")]
        public string UDPatProv1 { get; set; }
        /// <summary>
        /// MDA Other 1 useField - Patient Visit Provider
        /// </summary>
        [Column("ud_pat_prov2")]
        public string UDPatProv2 { get; set; }
        /// <summary>
        /// MDA Other 2 useField - Patient Visit Provider
        /// </summary>
        [Column("ud_pat_prov3")]
        public string UDPatProv3 { get; set; }
        /// <summary>
        /// MDA Other 3 useField - Patient Visit Provider
        /// </summary>
        [Column("ud_pat_prov4")]
        public string UDPatProv4 { get; set; }

        /// <summary>
        /// UDPatProv5 to UDPatProv12 carry on the patient provider series. The number in each
        /// property matches the suffix of its column, so for example slot 7 maps to ud_pat_prov7.
        /// </summary>
        [Column("ud_pat_prov5")]
        public string UDPatProv5 { get; set; }

        [Column("ud_pat_prov6")]
        public string UDPatProv6 { get; set; }

        [Column("ud_pat_prov7")]
        public string UDPatProv7 { get; set; }

        [Column("ud_pat_prov8")]
        public string UDPatProv8 { get; set; }

        [Column("ud_pat_prov9")]
        public string UDPatProv9 { get; set; }

        [Column("ud_pat_prov10")]
        public string UDPatProv10 { get; set; }

        [Column("ud_pat_prov11")]
        public string UDPatProv11 { get; set; }

        [Column("ud_pat_prov12")]
        public string UDPatProv12 { get; set; }

        /// <summary>
        /// MDA ontact Lens useField 1
        /// </summary>
        [Column("ud_enc1")]
        public string UDEncounter1 { get; set; }

        /// <summary>
        /// MDA Contact Lens Supplies
        /// </summary>
        [Column("ud_enc2")]
        public string UDEncounter2 { get; set; }
        /// <summary>
        /// MDA Re-Exam Interval
        /// </summary>
        [Column("ud_enc3")]
        public string UDEncounter3 { get; set; }
        /// <summary>
        /// MDA Visually Significant
        /// </summary>
        [Column("ud_enc4")]
        public string UDEncounter4 { get; set; }
        /// <summary>
        /// MDA Voluntary/Opt Out
        /// </summary>
        [Column("ud_enc5")]
        public string UDEncounter5 { get; set; }
        /// <summary>
        /// MDA Exam Location
        /// </summary>
        [Column("ud_enc6")]
        public string UDEncounter6 { get; set; }
        /// <summary>
        /// MDA Exam Criteria
        /// </summary>
        [Column("ud_enc7")]
        public string UDEncounter7 { get; set; }
        /// <summary>
        /// MDA Nursing Home Visit
        /// </summary>
        [Column("ud_enc8")]
        public string UDEncounter8 { get; set; }
        /// <summary>
        /// MDA Medicare Visit
        /// </summary>
        [Column("ud_enc9")]
        public string UDEncounter9 { get; set; }
        /// <summary>
        /// MDA Diagnosis Upper Range
        /// </summary>
        [Column("ud_enc10")]
        public string UDEncounter10 { get; set; }
        /// <summary>
        /// MDA Diagnosis Lower Range
        /// </summary>
        [Column("ud_enc11")]
        public string UDEncounter11 { get; set; }

        /// <summary>
        /// UDEncounter12 through UDEncounter54 extend the encounter slot series with the same
        /// property-to-column numbering, giving 54 encounter slots in all. All of them are plain
        /// strings, so any typing or validation belongs to the caller.
        /// </summary>
        [Column("ud_enc12")]
        public string UDEncounter12 { get; set; }

        [Column("ud_enc13")]
        public string UDEncounter13 { get; set; }

        [Column("ud_enc14")]
        public string UDEncounter14 { get; set; }

        [Column("ud_enc15")]
        public string UDEncounter15 { get; set; }

        [Column("ud_enc16")]
        public string UDEncounter16 { get; set; }

        [Column("ud_enc17")]
        public string UDEncounter17 { get; set; }

        [Column("ud_enc18")]
        public string UDEncounter18 { get; set; }

        [Column("ud_enc19")]
        public string UDEncounter19 { get; set; }

        [Column("ud_enc20")]
        public string UDEncounter20 { get; set; }

        [Column("ud_enc21")]
        public string UDEncounter21 { get; set; }

        [Column("ud_enc22")]
        public string UDEncounter22 { get; set; }

        [Column("ud_enc23")]
        public string UDEncounter23 { get; set; }

        [Column("ud_enc24")]
        public string UDEncounter24 { get; set; }

        [Column("ud_enc25")]
        public string UDEncounter25 { get; set; }

        [Column("ud_enc26")]
        public string UDEncounter26 { get; set; }

        [Column("ud_enc27")]
        public string UDEncounter27 { get; set; }

        [Column("ud_enc28")]
        public string UDEncounter28 { get; set; }

        [Column("ud_enc29")]
        public string UDEncounter29 { get; set; }

        [Column("ud_enc30")]
        public string UDEncounter30 { get; set; }

        [Column("ud_enc31")]
        public string UDEncounter31 { get; set; }

        [Column("ud_enc32")]
        public string UDEncounter32 { get; set; }

        [Column("ud_enc33")]
        public string UDEncounter33 { get; set; }

        [Column("ud_enc34")]
        public string UDEncounter34 { get; set; }

        [Column("ud_enc35")]
        public string UDEncounter35 { get; set; }

        [Column("ud_enc36")]
        public string UDEncounter36 { get; set; }

        [Column("ud_enc37")]
        public string UDEncounter37 { get; set; }

        [Column("ud_enc38")]
        public string UDEncounter38 { get; set; }

        [Column("ud_enc39")]
        public string UDEncounter39 { get; set; }

        [Column("ud_enc40")]
        public string UDEncounter40 { get; set; }

        [Column("ud_enc41")]
        public string UDEncounter41 { get; set; }

        [Column("ud_enc42")]
        public string UDEncounter42 { get; set; }

        [Column("ud_enc43")]
        public string UDEncounter43 { get; set; }

        [Column("ud_enc44")]
        public string UDEncounter44 { get; set; }

        [Column("ud_enc45")]
        public string UDEncounter45 { get; set; }

        [Column("ud_enc46")]
        public string UDEncounter46 { get; set; }

        [Column("ud_enc47")]
        public string UDEncounter47 { get; set; }

        [Column("ud_enc48")]
        public string UDEncounter48 { get; set; }

        [Column("ud_enc49")]
        public string UDEncounter49 { get; set; }

        [Column("ud_enc50")]
        public string UDEncounter50 { get; set; }

        [Column("ud_enc51")]
        public string UDEncounter51 { get; set; }

        [Column("ud_enc52")]
        public string UDEncounter52 { get; set; }

        [Column("ud_enc53")]
        public string UDEncounter53 { get; set; }

        [Column("ud_enc54")]
        public string UDEncounter54 { get; set; }

        /// <summary>
        /// Four billing collections slots, UDBillingColl1 to UDBillingColl4, map to
        /// ud_billing_collections1 to 4. The shortened property names differ from the columns, so
        /// search by column string when tracing database use.
        /// </summary>
        [Column("ud_billing_collections1")]
        public string UDBillingColl1 { get; set; }

        [Column("ud_billing_collections2")]
        public string UDBillingColl2 { get; set; }

        [Column("ud_billing_collections3")]
        public string UDBillingColl3 { get; set; }

        [Column("ud_billing_collections4")]
        public string UDBillingColl4 { get; set; }

        /// <summary>
        /// The three bool properties starting here map columns whose names end in _code or _info
        /// rather than _ind. Being non-nullable, they read false on a fresh instance, so a new row
        /// written without setting them stores false.
        /// </summary>
        [Column("adv_patient_resp_code")]
        public bool PatientRespCal { get; set; }

        [Column("enc_linkedto_fin_info")]
        public bool EncLinkedToFinancInfo { get; set; }

        [Column("enc_linkedto_benefit_info")]
        public bool EncLinkedToBenefitInfo { get; set; }

        /// <summary>
        /// From here on the indicator columns are strings rather than bool, so a check against one
        /// compares text, such as the 'Y' noted further down, not a boolean.
        /// </summary>
        [Column("enable_case_man_ind")]
        public string CaseMgmtInd { get; set; }
       
        /// <summary>
        /// A non-nullable int: a new instance holds 0 here until it is set, and that 0 is what an
        /// insert writes.
        /// </summary>
        [Column("max_records_display")]
        public int MaxRecordPerPage { get; set; }

        /// <summary>
        /// Sits beside RedirectReportServerDays, the matching int count of days in the
        /// redirect_report_srv_ column pair.
        /// </summary>
        [Column("redirect_report_srv_ind")]
        public string RedirectReportServerInd { get; set; }

        [Column("redirect_report_srv_days")]
        public int RedirectReportServerDays { get; set; }

        /// <summary>
        /// Stored under report_first_qtr, while the property is spelled ReportFincal1stQuarter, and
        /// that spelling is what callers must use.
        /// </summary>
        [Column("report_first_qtr")]
        public int ReportFincal1stQuarter { get; set; }

        [Column("rpt_pref_loc_lim_prompt_ind")]
        public string ReportPrefLocationPrompt { get; set; }

        [Column("ud_charge_physcap")]
        public string UDChargePhyscap { get; set; }

        /// <summary>
        /// The property name Display4SSN maps disp_l4ssn_on_pl_ind; only the column string ties it
        /// to the database.
        /// </summary>
        [Column("disp_l4ssn_on_pl_ind")]
        public string Display4SSN { get; set; }

        /// <summary>
        /// Held as a string id, not as a Guid like the Guid-typed id columns elsewhere in the
        /// model.
        /// </summary>
        [Column("cc_vendor_id")]
        public string CCVendor { get; set; }

        [Column("in_progress_ind")]
        public string InprogressInd { get; set; }

        [Column("as_interval_override_ind")]
        public string AsIntervalOverrideInd { get; set; }

        [Column("enable_address_valid_ind")]
        public string EnableAddressValidInd { get; set; }

        /// <summary>
        /// Unlike the surrounding columns this one has no _ind suffix, yet it is still held as a
        /// string.
        /// </summary>
        [Column("enable_prac_registration")]
        public string EnablePracRegistration { get; set; }

        #region MDC Properties

        #region
        /// <summary>
        /// This can be NULL. 
        /// Normally this value set to 'Y' for the measure of population health purpose. 
        /// Start columne 128. set data type as string.
        /// </summary>
        [Column("enable_abbreviation_city")]
        public string EnableAbbreviationCityInd { get; set; }

        /// <summary>
        /// field is populated during implementation. It contains the same value as "PIN" field in ONEsys. 
        /// This is stored in PRACTICE_UD table. 
        /// </summary>
        [Column("prac_external_id")]
        public string PracExternalId { get; set; }
        #endregion

        /// <summary>
        /// Send optik syanpaxis message after document is Outsouce to third part
        /// </summary>
        [Column("outsource_ind")]
        public string OutsourceInd { get; set; }

        /// <summary>
        /// the Referring physician associated to that encounter should be charged along with the provider
        /// </summary>
        [Column("chg_ref_provider_ind")]
        public string ChargeReferringProviderInd { get; set; }

        /// <summary>
        ///If Audit interface installed 
        /// </summary>
        [Column("ac_audit_lib_id")]
        public Guid ConcurrencyLibId { get; set; }

        // Check PM settings
        [Column("lg_rpt_bypass_floor")]
        public int LargeReportBypassFloor { get; set; }

        /// <summary>
        /// Named as a pair with LargeReportBypassFloor above, an int that is 0 on a new instance.
        /// The string indicator and the int floor are separate columns, and each is written exactly
        /// as set.
        /// </summary>
        [Column("lg_rpt_bypass_ind")]
        public string LargeReportBypassInd { get; set; }
        #endregion
    }
}
