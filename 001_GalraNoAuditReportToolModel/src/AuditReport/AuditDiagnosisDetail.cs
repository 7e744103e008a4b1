/*
 * Holds one diagnosis row for an audit report, named for both data-contract serialization and
 * Newtonsoft JSON. JsonProperty fixes the camelCase JSON keys, so the C# names can change without
 * changing the wire format. Key marks Id as the identity, and MaxLength caps each string wherever
 * data-annotation validation or a schema builder reads it.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditDiagnosisDetail
    {
        /// <summary>
        /// Unlike the Guid keys of the other detail classes, this key is a string of at most ten
        /// characters.
        /// </summary>
        [DataMember]
        [JsonProperty("id")]
        [Key]
        [MaxLength(10)]
        public string Id { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId")]
        [MaxLength(10)]
        public string DiagnosisCodeId { get; set; }

        /// <summary>
        /// This is not nullable, so a missing value leaves DateTime's default instead of null,
        /// while the three dates below can stay null.
        /// </summary>
        [DataMember]
        [JsonProperty("timestamp")]
        public DateTime Timestamp { get; set; }

        [DataMember]
        [JsonProperty("locationName")]
        [MaxLength(40)]
        public string LocationName { get; set; }

        [DataMember]
        [JsonProperty("providerFirstName")]
        [MaxLength(25)]
        public string ProviderFirstName { get; set; }

        [DataMember]
        [JsonProperty("providerLastName")]
        [MaxLength(25)]
        public string ProviderLastName { get; set; }

        [DataMember]
        [JsonProperty("status")]
        [MaxLength(60)]
        public string Status { get; set; }

        [DataMember]
        [JsonProperty("severity")]
        [MaxLength(60)]
        public string Severity { get; set; }

        [DataMember]
        [JsonProperty("dateOnset")]
        public DateTime? DateOnset { get; set; }

        [DataMember]
        [JsonProperty("dateDiagnosed")]
        public DateTime? DateDiagnosed { get; set; }

        [DataMember]
        [JsonProperty("dateResolved")]
        public DateTime? DateResolved { get; set; }

        [DataMember]
        [JsonProperty("notes")]
        public string Notes { get; set; }
    }
}
