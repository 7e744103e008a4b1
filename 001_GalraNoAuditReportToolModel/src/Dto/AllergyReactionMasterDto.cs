/*
 * Holds one reaction row keyed by a Guid, with description, common flag and snomed code text, and
 * implements IDeleteIndicator alongside its string delete_ind.
 */
using GalraNo.AuditReportTool.Model.Interfaces;
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class AllergyReactionMasterDto : IDeleteIndicator
    {
        public Guid id { get; set; }
        public string description { get; set; }
        public string delete_ind { get; set; }
        public string common_flag { get; set; }
        public string snomed_code { get; set; }
    }
}
