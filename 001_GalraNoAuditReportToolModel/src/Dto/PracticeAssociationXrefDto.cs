/*
 * Pairs a practice_id string with an integer association_id, exposed through IPractice.
 */
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class PracticeAssociationXrefDto : IPractice
    {
        public int association_id { get; set; }
        public string practice_id { get; set; }
    }
}
