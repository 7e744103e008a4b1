using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    /// <summary>
    /// Detail that carries only an optional unique id.
    /// </summary>
    [DataContract]
    public class EventChartSummaryDetail
    {
        /// <summary>
        ///     Gets or sets the unique identifier.
        /// </summary>
        /// <value>
        ///     The unique identifier.
        /// </value>
        [DataMember]
        [JsonProperty("unique_id")]
        public Guid? UniqueId { get; set; }
    }
}
