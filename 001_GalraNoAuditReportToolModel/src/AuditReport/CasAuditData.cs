/*
 * Describes the detail block of one audit event: process, action type, site and location, hash
 * version, a trail of changed fields and free-form detail. The JSON and CSV names match.
 */
using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class CasAuditData
    {

        [DataMember]
        [JsonProperty("process_id")]
        [CsvHelper.Configuration.Attributes.Name("process_id")]
        public int ProcessId { get; set; }
        
        [DataMember]
        [JsonProperty("action_type")]
        [CsvHelper.Configuration.Attributes.Name("action_type")]
        public int ActionType { get; set; }

        [DataMember]
        [JsonProperty("site_id")]
        [CsvHelper.Configuration.Attributes.Name("site_id")]
        public Guid SiteId { get; set; }

        [DataMember]
        [JsonProperty("location_id")]
        [CsvHelper.Configuration.Attributes.Name("location_id")]
        public Guid? LocationId { get; set; }

        [DataMember]
        [JsonProperty("hash_version")]
        [CsvHelper.Configuration.Attributes.Name("hash_version")]
        public string HashVersion { get; set; }

        /// <summary>
        /// Without DataMember, the data-contract serializer skips this array, but JsonProperty
        /// still maps it for Newtonsoft. Each CasDataTrail entry records one changed field.
        /// </summary>
        [JsonProperty("event_data_trail")]
        [CsvHelper.Configuration.Attributes.Name("event_data_trail")]
        public CasDataTrail[] EventDataTrail { get; set; }

        /// <summary>
        /// Because the type is object, Newtonsoft stores whatever JSON shape arrives here, such as
        /// a JObject, so callers must check the runtime type.
        /// </summary>
        [DataMember]
        [JsonProperty("audit_detail")]
        [CsvHelper.Configuration.Attributes.Name("audit_detail")]
        public object AuditDetails { get; set; }

    }
}
