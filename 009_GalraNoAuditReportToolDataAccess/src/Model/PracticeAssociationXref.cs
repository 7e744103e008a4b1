using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("practice_association_xref")]
    public class PracticeAssociationXref
    {
        public int association_id { get; set; }

        public string practice_id { get; set; }

        public int created_by { get; set; }

        public DateTime create_timestamp { get; set; }
    }
}
