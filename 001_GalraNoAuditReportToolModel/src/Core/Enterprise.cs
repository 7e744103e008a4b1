/*
 * Serializable enterprise record with an id of at most 5 characters, a name of at most 40, and a
 * deletion flag, mapped to camel-case JSON names and data-contract members.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Converters;
using Newtonsoft.Json.Linq;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.Core
{
    [DataContract]
    public class Enterprise
    {
        [DataMember]
        [JsonProperty("id")]
        [MaxLength(5)]
        public String Id { get; set; }

        [DataMember]
        [JsonProperty("name")]
        [MaxLength(40)]
        public String Name { get; set; }

        [DataMember]
        [JsonProperty("isDeleted")]
        public bool IsDeleted { get; set; }
    }
}
