/*
 * Carries an audit row's key and the encounter it points to, serialized under the JSON names "id"
 * and "encounterId".
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditEncounterDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        [DataMember]
        [JsonProperty("encounterId")]
        public Guid EncounterId { get; set; }
    }
}
