/*
 * Carries an audit row's key with the document and page it refers to, all Guids serialized as
 * "id", "documentId" and "pageId".
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditIcsDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        [DataMember]
        [JsonProperty("documentId")]
        public Guid DocumentId { get; set; }

        [DataMember]
        [JsonProperty("pageId")]
        public Guid PageId { get; set; }
    }
}
