/*
 * Holds encounter-related option values as settable properties, each tagged with an
 * OptionAttribute that gives its option category and a key string. In every case the key string
 * matches the property name exactly, and every property except patient_share_type is a bool. The
 * class has no logic of its own: it implements IOptionSet and only stores values against those
 * attribute tags.
 */
using GalraNo.AuditReportTool.Model.Enumerables;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Options
{
    /// <summary>
    /// Contains enterprise, practice, and user option settings relating to encounters.
    /// </summary>
    public class EncounterOptionSet : IOptionSet
    {
        #region Practice Default Options

        [Option(OptionType.PracticeDefault, "def_billable_ind")]
        public bool def_billable_ind { get; set; }
        [Option(OptionType.PracticeDefault, "def_clinical_ind")]
        public bool def_clinical_ind { get; set; }
        [Option(OptionType.PracticeDefault, "def_optical_ind")]
        public bool def_optical_ind { get; set; }
        [Option(OptionType.PracticeDefault, "def_pat_type_req_ind")]
        public bool def_pat_type_req_ind { get; set; }
        /// <summary>
        /// The region label does not decide the category. This option and the next two are tagged
        /// EnterprisePreference and UserFilter, so any grouping by OptionType must use the
        /// attribute and not the region.
        /// </summary>
        [Option(OptionType.EnterprisePreference, "practice_providers_ind")]
        public bool practice_providers_ind { get; set; }
        [Option(OptionType.EnterprisePreference, "enterprise_chart_ind")]
        public bool enterprise_chart_ind { get; set; }
        /// <summary>
        /// This is the only string-valued option here, so it is null rather than false when never
        /// set.
        /// </summary>
        [Option(OptionType.UserFilter, "patient_share_type")]
        public string patient_share_type { get; set; }

        #endregion /region Practice Default Options



        #region Practice Misc Options

        [Option(OptionType.PracticeMisc, "enc_require_rendering_ind")]
        public bool enc_require_rendering_ind { get; set; }
        [Option(OptionType.PracticeMisc, "enc_require_refer_ind")]
        public bool enc_require_refer_ind { get; set; }
        [Option(OptionType.PracticeMisc, "enc_require_super_ind")]
        public bool enc_require_super_ind { get; set; }
        [Option(OptionType.PracticeMisc, "enc_req_facility_always_ind")]
        public bool enc_req_facility_always_ind { get; set; }
        [Option(OptionType.PracticeMisc, "enc_require_facility_id_ind")]
        public bool enc_require_facility_id_ind { get; set; }
        [Option(OptionType.PracticeMisc, "enc_require_homeless_ind")]
        public bool enc_require_homeless_ind { get; set; }
        [Option(OptionType.PracticeMisc, "prac_level_ins_ind")]
        public bool prac_level_ins_ind { get; set; }

        #endregion /region Practice Misc Options



        #region System Information Options

        /// <summary>
        /// This is the single SystemInformation option in the set.
        /// </summary>
        [Option(OptionType.SystemInformation, "hide_enc_void_ind")]
        public bool hide_enc_void_ind { get; set; }

        #endregion /region System Information Options
    }
}
