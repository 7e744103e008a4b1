using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// A user's "Api Defaults" row of user_pref; item_value holds these fields as JSON.
    /// </summary>
    public class LoginDefaultsDto
    {
        public int user_id { get; set; }
        public int created_by { get; set; }
        public DateTime create_timestamp { get; set; }
        public int modified_by { get; set; }
        public DateTime modify_timestamp { get; set; }
        public string enterprise_id { get; set; }
        public string practice_id { get; set; }
        public Guid location_id { get; set; }
        public Guid provider_id { get; set; }
        public string timezone { get; set; }
        public string item_name { get; set; }
        public string item_value { get; set; }
        public byte[] row_timestamp { get; set; }
    }
}
