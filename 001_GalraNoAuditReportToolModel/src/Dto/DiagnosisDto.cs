/*
 * Holds one diagnosis code row keyed by a Guid, with code ids, descriptions and type, effective
 * and expiry dates kept as strings, and two delete indicators, one for the row and one for the
 * icd9cm code.
 */
using System;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class DiagnosisDto : IDeleteIndicator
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
        public string icd9cm_code_delete_ind { get; set; }
    }
}
