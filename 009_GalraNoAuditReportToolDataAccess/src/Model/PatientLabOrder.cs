using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("patient_lab_order")]
    public class PatientLabOrder
    {
        [Key]
        public Guid order_num { get; set; }

        public string test_desc { get; set; }

        public int? lab_id { get; set; }

        public Guid? location_id { get; set; }

        public Guid? ordering_provider { get; set; }

        public string ufo_num { get; set; }

        public string ngn_status { get; set; }
    }
}
