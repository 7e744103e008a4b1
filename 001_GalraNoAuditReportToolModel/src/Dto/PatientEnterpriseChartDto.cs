using System;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class PatientEnterpriseChartDto : IPerson, IEnterprise
    {
        public string enterprise_id { get; set; }

        public Guid person_id { get; set; }

        public string enterprise_chart_ind { get; set; }
    }
}
