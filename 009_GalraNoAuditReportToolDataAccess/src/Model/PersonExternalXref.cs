using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("person_external_xref")]
    public class PersonExternalXref
    {
        public Guid person_id { get; set; }

        public string external_id { get; set; }

        public int external_system_id { get; set; }
    }
}
