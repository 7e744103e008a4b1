using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("person_association_xref")]
    public class PersonAssociationXref
    {
        public int association_id { get; set; }

        public Guid person_id { get; set; }
    }
}
