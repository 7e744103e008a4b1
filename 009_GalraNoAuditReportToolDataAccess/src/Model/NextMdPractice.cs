using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("nextmd_practice")]
    public class NextMdPractice
    {
        [Key]
        public Guid nx_practice_id { get; set; }

        public string practice_id { get; set; }
    }
}
