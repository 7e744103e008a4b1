using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("location_defaults")]
    public class LocationDefault
    {
        [Key]
        public Guid location_id { get; set; }

        public int? def_lab_id { get; set; }

        public int? def_rad_id { get; set; }

        public int? def_registry_id { get; set; }
    }
}
