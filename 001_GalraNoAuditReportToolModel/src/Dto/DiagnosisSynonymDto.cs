/*
 * Holds the same code fields as DiagnosisDto except the icd9cm delete flag, plus a term, nghcc and
 * ngrxhcc ids, a numeric user id, a practice id and a description id; it implements
 * IDeleteIndicator.
 */
using System;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class DiagnosisSynonymDto : IDeleteIndicator
    {
        public Guid diagnosis_code_lib_id { get; set; }
        public string diagnosis_code_id { get; set; }
        public string icd9cm_code_id { get; set; }
        public string description { get; set; }
        public string delete_ind { get; set; }
        public string user_description { get; set; }
        public string icd_type { get; set; }
        public string eff_date { get; set; }
        public string exp_date { get; set; }
        public string term { get; set; }
        public string nghcc_id { get; set; }
        public string ngrxhcc_id { get; set; }
        public int user_id { get; set; }
        public string practice_id { get; set; }
        public string description_id { get; set; }
    }
}
