/*
 * Holds default enterprise and practice IDs, location and provider Guids, and a time zone string,
 * all under camelCase JSON keys.
 */
using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class LoginDefaults
    {
        [DataMember]
        [JsonProperty("id")]
        public int Id { get; set; }

        [DataMember]
        [JsonProperty("enterpriseId")]
        public string EnterpriseId { get; set; }

        [DataMember]
        [JsonProperty("practiceId")]
        public string PracticeId { get; set; }

        /// <summary>
        /// LocationId and ProviderId are non-nullable Guids, so a JSON null for either one fails
        /// deserialization.
        /// </summary>
        [DataMember]
        [JsonProperty("locationId")]
        public Guid LocationId { get; set; }

        [DataMember]
        [JsonProperty("providerId")]
        public Guid ProviderId { get; set; }

        [DataMember]
        [JsonProperty("timeZone")]
        public string TimeZone { get; set; }

        /// <summary>
        /// Using any of these four obsolete object properties raises compiler warnings. They have
        /// no DataMember, so the data-contract serializer skips them, and Newtonsoft leaves them
        /// out of its output when they are null.
        /// </summary>
        [Obsolete]
        [JsonProperty("provider", NullValueHandling = NullValueHandling.Ignore)]
        public object Provider { get; set; }
        
        [Obsolete]
        [JsonProperty("location", NullValueHandling = NullValueHandling.Ignore)]
        public object Location { get; set; }

        [Obsolete]
        [JsonProperty("practice", NullValueHandling = NullValueHandling.Ignore)]
        public object Practice { get; set; }

        [Obsolete]
        [JsonProperty("enterprise", NullValueHandling = NullValueHandling.Ignore)]
        public object Enterprise { get; set; }

    }
}
