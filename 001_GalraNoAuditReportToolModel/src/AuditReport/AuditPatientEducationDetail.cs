/*
 * Carries only an audit row's key and a provider id, both non-nullable Guids serialized as "id"
 * and "providerId".
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditPatientEducationDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        [DataMember]
        [JsonProperty("providerId")]
        public Guid ProviderId { get; set; }
    }
}
