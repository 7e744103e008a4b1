/*
 * Holds one data-trail entry: which field at which location changed, a description, the old and
 * new values as strings, an order number and a truncate indicator.
 */
using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class CasDataTrail
    {
        [DataMember]
        [JsonProperty("unique_id")]
        public Guid UniqueId { get; set; }

        /// <summary>
        /// Uses the same event_id key as CasAuditEvent. Unlike that class, these properties declare
        /// no CsvHelper column names.
        /// </summary>
        [DataMember]
        [JsonProperty("event_id")]
        public Guid EventId { get; set; }

        [DataMember]
        [JsonProperty("location")]
        public string Location { get; set; }
        
        [DataMember]
        [JsonProperty("field")]
        public string Field { get; set; }

        [DataMember]
        [JsonProperty("description")]
        public string Description { get; set; }

        [DataMember]
        [JsonProperty("old_value")]
        public string OldValue { get; set; }

        [DataMember]
        [JsonProperty("new_value")]
        public string NewValue { get; set; }

        [DataMember]
        [JsonProperty("order_id")]
        public int OrderId { get; set; }

        [DataMember]
        [JsonProperty("truncate_ind")]
        public string TruncateInd { get; set; }
    }
}
