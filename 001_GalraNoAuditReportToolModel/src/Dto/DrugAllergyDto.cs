/*
 * Holds one drug allergy row: a string dam_id, nullable decimal hic codes, two required decimal
 * dam codes, descriptions, practice and enterprise ids, an optional person Guid, a type id, and
 * string indicator and resolved-date fields.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class DrugAllergyDto
    {
        public string dam_id { get; set; }
        public decimal? hic_seqn { get; set; }
        public decimal? hic_root { get; set; }
        public decimal dam_agcsp { get; set; }
        public decimal dam_agccs { get; set; }
        public string description { get; set; }
        public string practice_id { get; set; }
        public string rxn_desc { get; set; }
        public string intolerance_ind { get; set; }
        public decimal? hicl_seqno { get; set; }
        public Guid? person_id { get; set; }
        public string enterprise_id { get; set; }
        public int allergy_type_id { get; set; }
        public string date_resolved { get; set; }
    }
}
