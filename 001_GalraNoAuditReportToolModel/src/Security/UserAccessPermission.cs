/*
 * Serializable flat view of one permission, with DataContract members, camelCase JSON names and
 * Name marked as the key. Category is a plain string rather than the PermissionCategory enum. The
 * six booleans spell out add, remove, update, view, print and execute separately, and the class
 * only carries data, converting nothing to or from AccessLevel.
 */
namespace GalraNo.AuditReportTool.Model.Security
{
    using global::System;
    using global::System.ComponentModel.DataAnnotations;
    using global::System.Runtime.Serialization;
    using global::System.Xml.Serialization;

    using Newtonsoft.Json;

    [DataContract]
    public class UserAccessPermission
    {
        [DataMember]
        [JsonProperty("name")]
        [Key]
        public string Name { get; set; }

        [DataMember]
        [JsonProperty("category")]
        public string Category { get; set; }

        [DataMember]
        [JsonProperty("isOperation")]
        public bool IsOperation { get; set; }

        [DataMember]
        [JsonProperty("position")]
        public int Position { get; set; }

        [DataMember]
        [JsonProperty("add")]
        public bool Add { get; set; }

        [DataMember]
        [JsonProperty("remove")]
        public bool Remove { get; set; }

        [DataMember]
        [JsonProperty("update")]
        public bool Update { get; set; }

        [DataMember]
        [JsonProperty("view")]
        public bool View { get; set; }

        [DataMember]
        [JsonProperty("print")]
        public bool Print { get; set; }

        [DataMember]
        [JsonProperty("execute")]
        public bool Execute { get; set; }
    }
}
