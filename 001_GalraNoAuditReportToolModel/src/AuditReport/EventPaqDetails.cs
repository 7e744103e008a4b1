using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    /// <summary>
    /// Detail payload. EventId and ProviderId are required Guids, while UniqueId may be null.
    /// </summary>
    [DataContract]
    public class EventPaqDetails
    {
        /// <summary>
        ///     Gets or sets the event identifier.
        /// </summary>
        /// <value>
        ///     The event identifier.
        /// </value>
        [DataMember]
        [JsonProperty("event_id")]
        public Guid EventId { get; set; }

        /// <summary>
        ///     Gets or sets the unique identifier.
        /// </summary>
        /// <value>
        ///     The unique identifier.
        /// </value>
        [DataMember]
        [JsonProperty("unique_id")]
        public Guid? UniqueId { get; set; }

        /// <summary>
        ///     Gets or sets the provider identifier.
        /// </summary>
        /// <value>
        ///     The provider identifier.
        /// </value>
        [DataMember]
        [JsonProperty("provider_id")]
        public Guid ProviderId { get; set; }
    }
}
