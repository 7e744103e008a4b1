/*
 * Holds one include or exclude entry for a person within an enterprise, practice and user, the
 * choice carried by two string indicators.
 */
using System;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class InclusionExclusionListDto : IPerson, IEnterprise, IPractice, IUser
    {
        public int user_id { get; set; }
        public Guid person_id { get; set; }
        public string enterprise_id { get; set; }
        public string practice_id { get; set; }
        public string exclude_ind { get; set; }
        public string include_ind { get; set; }
    }
}
