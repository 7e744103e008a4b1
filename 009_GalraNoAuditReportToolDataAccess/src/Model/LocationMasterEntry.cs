using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("location_mstr")]
    public class LocationMasterEntry
    {
        [Key]
        public Guid location_id { get; set; }

        public string location_name { get; set; }

        public string address_line_1 { get; set; }

        public string address_line_2 { get; set; }

        public string city { get; set; }

        public string state { get; set; }

        public string zip { get; set; }

        public string phone { get; set; }

        public string delete_ind { get; set; }

        public string facility_location_ind { get; set; }

        public string hcfa_box32_ind { get; set; }

        public string location_schedulable_ind { get; set; }
    }
}
