/*
 * Records an audit row that links a local provider id to external identifiers for system,
 * enterprise, practice, user and patient, plus a message of up to 4000 characters.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditInteroperabilityDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        /// <summary>
        /// This is nullable, unlike Id, so the JSON may carry null here while Id always holds a
        /// Guid value.
        /// </summary>
        [DataMember]
        [JsonProperty("cqpmProviderId")]
        public Guid? CqpmProviderId { get; set; }

        /// <summary>
        /// Each external identifier is free text capped at 100 characters, not a Guid, so values
        /// from outside systems keep their own format.
        /// </summary>
        [DataMember]
        [JsonProperty("externalSystemId")]
        [MaxLength(100)]
        public string ExternalSystemId { get; set; }

        [DataMember]
        [JsonProperty("externalEnterpriseId")]
        [MaxLength(100)]
        public string ExternalEnterpriseId { get; set; }

        [DataMember]
        [JsonProperty("externalPracticeId")]
        [MaxLength(100)]
        public string ExternalPracticeId { get; set; }

        [DataMember]
        [JsonProperty("externalUserId")]
        [MaxLength(100)]
        public string ExternalUserId { get; set; }

        [DataMember]
        [JsonProperty("externalPatientId")]
        [MaxLength(100)]
        public string ExternalPatientId { get; set; }

        [DataMember]
        [JsonProperty("message")]
        [MaxLength(4000)]
        public string Message { get; set; }
    }
}
