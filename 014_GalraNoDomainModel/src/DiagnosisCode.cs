/*
 * Maps diagnosis_code_mstr rows, which tie a diagnosis code within a library to an icd9cm code and
 * up to two subgroups, with audit fields from BaseAudit.
 */
using System;
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("diagnosis_code_mstr")]
    public class DiagnosisCode : BaseAudit
    {
        [Column("diagnosis_code_lib_id")]
        public Guid DiagnosisCodeLibId { get; set; }

        [Column("diagnosis_code_id")]
        public string DiagnosisCodeId { get; set; }

        /// <summary>
        /// Holds the same kind of string key that IcdCode uses as its icd9cm_code_id primary key,
        /// so the two can be matched on it.
        /// </summary>
        [Column("icd9cm_code_id")]
        public string Icd9CmCodeId { get; set; }

        [Column("description")]
        public string Description { get; set; }

        [Column("alt_diag_code_1")]
        public string AltDiagCode1 { get; set; }

        [Column("alt_diag_code_2")]
        public string AltDiagCode2 { get; set; }

        [Column("recall_letter_code")]
        public string RecallLetterCode { get; set; }

        /// <summary>
        /// Mapped as a string, so numeric use of the day count needs parsing by the caller.
        /// </summary>
        [Column("auto_recall_days")]
        public string AutoRecallDays { get; set; }

        [Column("legacy_diag_category")]
        public string LegacyDiagCategory { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column("note")]
        public string Note { get; set; }

        [Column("user_description")]
        public string UserDescription { get; set; }

        [Column("pregnancy_ind")]
        public string PregnancyIndicator { get; set; }

        /// <summary>
        /// Each subgroup has both a nullable Guid id and a separate string column. The id is null
        /// when unset, and nothing here keeps the two in step.
        /// </summary>
        [Column("diagnosis_subgroup1_id")]
        public Guid? DiagnosisSubgroup1Id { get; set; }

        [Column("diagnosis_subgroup2_id")]
        public Guid? DiagnosisSubgroup2Id { get; set; }

        [Column("diagnosis_subgroup1")]
        public string DiagnosisSubgroup1 { get; set; }

        [Column("diagnosis_subgroup2")]
        public string DiagnosisSubgroup2 { get; set; }
    }
}
