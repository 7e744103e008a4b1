/*
 * Carries one JSON response of audit events: a Count, the Data list of CasAuditEvent rows, a data
 * file URL, and short and long messages.
 */
using System.Collections.Generic;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class CasApiResponse
    {
        /// <summary>
        /// Total number of rows returned (maximum 100,000 documented currently)
        /// </summary>
        [DataMember]
        [JsonProperty("count")]
        public int Count { get; set; }

        [DataMember]
        [JsonProperty("data")]
        public List<CasAuditEvent> Data { get; set; }

        [DataMember]
        [JsonProperty("data_file_url")]
        public string DataFileUrl { get; set; }
        
        /// <summary>
        /// Newtonsoft reads this key as a single top-level field named "message.short", not as a
        /// nested message object. The same holds for "message.long".
        /// </summary>
        [DataMember]
        [JsonProperty("message.short")]
        public string ShortMessage { get; set; }

        [DataMember]
        [JsonProperty("message.long")]
        public string LongMessage { get; set; }
    }
}
