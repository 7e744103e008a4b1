using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("practice_holiday")]
    public class PracticeHoliday
    {
        public string practice_id { get; set; }

        public Guid holiday_id { get; set; }
    }
}
