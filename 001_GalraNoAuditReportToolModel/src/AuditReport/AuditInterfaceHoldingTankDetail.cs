/*
 * Records an audit row for a queued interface message: its key, its queue entry, the match and
 * message types, and a reason text.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditInterfaceHoldingTankDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        [DataMember]
        [JsonProperty("queueEntryId")]
        public Guid QueueEntryId { get; set; }

        [DataMember]
        [JsonProperty("matchType")]
        [MaxLength(50)]
        public string MatchType { get; set; }

        [DataMember]
        [JsonProperty("messageType")]
        [MaxLength(50)]
        public string MessageType { get; set; }

        /// <summary>
        /// The longest field here, up to 1000 characters, against 50 for each of the two type
        /// strings.
        /// </summary>
        [DataMember]
        [JsonProperty("holdingTankReason")]
        [MaxLength(1000)]
        public string HoldingTankReason { get; set; }
    }
}
