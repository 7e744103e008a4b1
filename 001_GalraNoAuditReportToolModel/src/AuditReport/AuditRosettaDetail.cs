/*
 * Records an audit row's key with an agent's name of up to 64 characters and type of up to 100,
 * serialized as "id", "agentName" and "agentType".
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditRosettaDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        [DataMember]
        [JsonProperty("agentName")]
        [MaxLength(64)]
        public string AgentName { get; set; }

        [DataMember]
        [JsonProperty("agentType")]
        [MaxLength(100)]
        public string AgentType { get; set; }
    }
}
