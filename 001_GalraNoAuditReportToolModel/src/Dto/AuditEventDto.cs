/*
 * Holds one audit event as flat fields: a Guid id, numeric category and action codes with an
 * optional action type, source and station, message text, a timestamp, the enterprise, practice,
 * creator, location and person names, and a hash code with its version string.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class AuditEventDto
    {
        public Guid event_id { get; set; }
        public int category_id { get; set; }
        public int action_id { get; set; }
        public int? action_type { get; set; }
        public string source_product_description { get; set; }
        public string station_id { get; set; }
        public string event_message { get; set; }
        /// <summary>
        /// The DateTime carries no zone of its own beyond Kind; the zone travels only as the
        /// separate timezone string.
        /// </summary>
        public DateTime event_timestamp { get; set; }
        public string timezone { get; set; }
        public string enterprise_name { get; set; }
        public string practice_name { get; set; }
        public string createdby_user_first_name { get; set; }
        public string createdby_user_last_name { get; set; }
        public string location_name { get; set; }
        public string person_first_name { get; set; }
        public string person_last_name { get; set; }
        public string hash_code { get; set; }
        public string hash_version { get; set; }
    }
}
