using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("ng_web_enrollment")]
    public class NgWebEnrollment
    {
        public int row_id { get; set; }

        public Guid person_id { get; set; }

        public Guid nx_practice_id { get; set; }

        public short? enrollment_status { get; set; }
    }
}
