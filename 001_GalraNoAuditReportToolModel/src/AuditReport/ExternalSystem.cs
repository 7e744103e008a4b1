/*
 * Names one external system by integer Id. [Key] marks Id as the key, and MaxLength caps the name
 * at 40 characters and the type at 32 for annotation-reading validators.
 */
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class ExternalSystem
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public int Id { get; set; }

        [DataMember]
        [JsonProperty("externalSystemName")]
        [MaxLength(40)]
        public string ExternalSystemName { get; set; }

        [DataMember]
        [JsonProperty("externalSystemType")]
        [MaxLength(32)]
        public string ExternalSystemType { get; set; }
    }
}
