/*
 * Maps icd9cm_code_mstr rows keyed by the string icd9cm_code_id, the value
 * DiagnosisCode.Icd9CmCodeId also carries. Each row holds classification flags, a validity window,
 * a note and audit fields.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("icd9cm_code_mstr")]
    [PrimaryKey("icd9cm_code_id", AutoIncrement = false)]
    public class IcdCode : BaseAudit
    {
        [Column("icd9cm_code_id")]
        public string Icd9CmCodeId { get; set; }

        [Column("icd9cm_code_type")]
        public string Icd9CmCodeType { get; set; }

        [Column("description")]
        public string Description { get; set; }

        /// <summary>
        /// Validity, sex, comorbidity and in/out indicators are raw strings; this class does not
        /// interpret them.
        /// </summary>
        [Column("icd9cm_valid_ind")]
        public string Icd9CmValidIndicator { get; set; }

        [Column("icd9cm_sex_ind")]
        public string Icd9CmSexIndicator { get; set; } 

        [Column("icd9cm_class")]
        public string Icd9CmClass { get; set; }

        [Column("icd9cm_comorb_ind")]
        public string Icd9CmComorbIndicator { get; set; }

        [Column("icd9cm_in_out_ind")]
        public string Icd9CmInOutIndicator { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column("note")]
        public string Note { get; set; }

        [Column("legacy_diag_category")]
        public string LegacyDiagCategory { get; set; }

        [Column("risk_adjust_code_ind")]
        public string RiskAdjustCodeIndicator { get; set; }

        /// <summary>
        /// Effective and expiration dates are strings, so checking whether a code is current means
        /// parsing them in the caller. This class does no such comparison.
        /// </summary>
        [Column("eff_date")]
        public string EffecticeDate { get; set; }

        [Column("exp_date")]
        public string ExpirationDate { get; set; }

        /// <summary>
        /// IcdType is a column separate from Icd9CmCodeType, and both are free strings here.
        /// </summary>
        [Column("icd_type")]
        public string IcdType { get; set; }

        [Column("specificity_ind")]
        public string SpecificityIndicator { get; set; }
    }
}
