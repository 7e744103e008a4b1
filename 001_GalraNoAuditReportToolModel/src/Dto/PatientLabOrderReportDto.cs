using System;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class PatientLabOrderReportDto : ILabOrder
    {
        public Guid order_num { get; set; }

        public string test_desc { get; set; }

        public string external_system_name { get; set; }

        public string location_name { get; set; }

        public string ordering_provider_first_name { get; set; }

        public string ordering_provider_last_name { get; set; }

        public string ufo_num { get; set; }

        public string ngn_status { get; set; }
    }
}
