/*
 * Holds one diagnosis category row keyed by a Guid, with long and short descriptions, string
 * indicator flags and a list of practice id strings, and implements IDeleteIndicator.
 */
using System;
using System.Collections.Generic;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class DiagnosisCategoryDto : IDeleteIndicator
    {
        public Guid icd_category_id { get; set; }
        public string description { get; set; }
        public string short_description { get; set; }
        public string delete_ind { get; set; }
        public string kbm_ind { get; set; }
        public string show_in_epm_ind { get; set; }
        public string show_in_ehr_ind { get; set; }
        public List<String> practiceIds { get; set; }
    }

}
