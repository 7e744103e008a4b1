using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class PaqSignoffHistoryDto
    {
        public Guid unique_id { get; set; }

        public string item_type { get; set; }

        public string item_name { get; set; }

        public string signoff_desc { get; set; }

        public string provider_first_name { get; set; }

        public string provider_last_name { get; set; }

        public DateTime? modify_timestamp { get; set; }
    }
}
