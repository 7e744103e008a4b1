/*
 * Holds one order row for an audit report: its description, the performing entity, the ordering
 * provider's names, the location, a number field and a status, each string with its own MaxLength
 * cap.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditOrderDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        [DataMember]
        [JsonProperty("orderDescription")]
        [MaxLength(255)]
        public string OrderDescription { get; set; }

        [DataMember]
        [JsonProperty("performingEntity")]
        [MaxLength(40)]
        public string PerformingEntity { get; set; }

        [DataMember]
        [JsonProperty("orderingProviderFirstName")]
        [MaxLength(25)]
        public string OrderingProviderFirstName { get; set; }

        [DataMember]
        [JsonProperty("orderingProviderLastName")]
        [MaxLength(25)]
        public string OrderingProviderLastName { get; set; }

        [DataMember]
        [JsonProperty("locationName")]
        [MaxLength(40)]
        public string LocationName { get; set; }

        /// <summary>
        /// Text of up to 128 characters, so a value with letters or leading zeros keeps its exact
        /// form.
        /// </summary>
        [DataMember]
        [JsonProperty("ufoNumber")]
        [MaxLength(128)]
        public string UfoNumber { get; set; }

        /// <summary>
        /// This is limited to 12 characters, so a longer status text fails MaxLength validation
        /// wherever that validation runs.
        /// </summary>
        [DataMember]
        [JsonProperty("status")]
        [MaxLength(12)]
        public string Status { get; set; }
    }
}
