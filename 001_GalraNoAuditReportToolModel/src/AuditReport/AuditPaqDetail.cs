/*
 * Holds one provider row for an audit report: the provider's id and names, an item type and name,
 * a sign-off description and its time.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditPaqDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        /// <summary>
        /// This is nullable, so a row may name a provider by first and last name alone, with no id.
        /// </summary>
        [DataMember]
        [JsonProperty("providerId")]
        public Guid? ProviderId { get; set; }

        [DataMember]
        [JsonProperty("providerFirstName")]
        [MaxLength(25)]
        public string ProviderFirstName { get; set; }

        [DataMember]
        [JsonProperty("providerLastName")]
        [MaxLength(25)]
        public string ProviderLastName { get; set; }

        [DataMember]
        [JsonProperty("type")]
        [MaxLength(50)]
        public string Type { get; set; }

        [DataMember]
        [JsonProperty("itemName")]
        [MaxLength(255)]
        public string ItemName { get; set; }

        [DataMember]
        [JsonProperty("signoffDescription")]
        [MaxLength(150)]
        public string SignoffDescription { get; set; }

        /// <summary>
        /// Nullable, unlike the non-nullable Timestamp in the diagnosis detail, so an unset time
        /// serializes as null.
        /// </summary>
        [DataMember]
        [JsonProperty("timestamp")]
        public DateTime? Timestamp { get; set; }
    }
}
