using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("patient_enterprise_chart")]
    public class PatientEnterpriseChart
    {
        public string enterprise_id { get; set; }

        public Guid person_id { get; set; }

        public string enterprise_chart_ind { get; set; }
    }
}
