using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class PatientMedicationAuditReportDto
    {
        public Guid uniq_id { get; set; }

        public string brand_name { get; set; }

        public string generic_name { get; set; }

        public string encounter_description { get; set; }

        public string location_name { get; set; }

        public string provider_first_name { get; set; }

        public string provider_last_name { get; set; }

        public string provider_degree { get; set; }

        public string start_date { get; set; }

        public string date_stopped { get; set; }

        public string sig_desc { get; set; }

        public string rx_quantity { get; set; }

        public string rx_refills { get; set; }

        public string rx_units { get; set; }

        public string rx_comment { get; set; }
    }
}
