using System;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class PatientDto : IPerson, IEnterprise, IPractice
    {
        public Guid person_id { get; set; }

        public string enterprise_id { get; set; }

        public string practice_id { get; set; }

        public int? privacy_level { get; set; }

        public string last_name { get; set; }

        public string middle_name { get; set; }

        public string first_name { get; set; }

        public string date_of_birth { get; set; }

        public string sex { get; set; }
    }
}
