/*
 * Models one audit event row as read from JSON or CSV: event, category, action, enterprise,
 * practice, user, patient and encounter identifiers, timestamps, outcome, hash and a raw data
 * string. On each property, the JSON key and the CSV header are the same snake_case name, so one
 * name binds the column in both formats. AuditData holds a CasAuditData that neither serializer
 * fills.
 */
using System;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class CasAuditEvent
    {
        /// <summary>
        /// EventId, PatientId and the other non-nullable value types need a value. A JSON null for
        /// any of them makes Newtonsoft deserialization fail.
        /// </summary>
        [DataMember]
        [JsonProperty("event_id")]
        [CsvHelper.Configuration.Attributes.Name("event_id")]
        public Guid EventId { get; set; }

        [DataMember]
        [JsonProperty("category_id")]
        [CsvHelper.Configuration.Attributes.Name("category_id")]
        public int CategoryId { get; set; }

        [DataMember]
        [JsonProperty("action_id")]
        [CsvHelper.Configuration.Attributes.Name("action_id")]
        public int ActionId { get; set; }

        /// <summary>
        /// EventTimestamp and EventDate come from separate keys. Nothing here relates them to each
        /// other or applies EventTimezone to either.
        /// </summary>
        [DataMember]
        [JsonProperty("event_timestamp")]
        [CsvHelper.Configuration.Attributes.Name("event_timestamp")]
        public DateTime EventTimestamp { get; set; }

        [DataMember]
        [JsonProperty("enterprise_id")]
        [CsvHelper.Configuration.Attributes.Name("enterprise_id")]
        public string EnterpriseId { get; set; }

        [DataMember]
        [JsonProperty("practice_id")]
        [CsvHelper.Configuration.Attributes.Name("practice_id")]
        public string PracticeId { get; set; }

        [DataMember]
        [JsonProperty("message")]
        [CsvHelper.Configuration.Attributes.Name("message")]
        public string Message { get; set; }

        [DataMember]
        [JsonProperty("hash")]
        [CsvHelper.Configuration.Attributes.Name("hash")]
        public string Hash { get; set; }

        [DataMember]
        [JsonProperty("source_deviceid")]
        [CsvHelper.Configuration.Attributes.Name("source_deviceid")]
        public string SourceDeviceId { get; set; }

        [DataMember]
        [JsonProperty("product")]
        [CsvHelper.Configuration.Attributes.Name("product")]
        public string Product { get; set; }

        [DataMember]
        [JsonProperty("event_date")]
        [CsvHelper.Configuration.Attributes.Name("event_date")]
        public DateTime EventDate { get; set; }

        /// <summary>
        /// A missing or null input leaves this null. A number outside -32768 to 32767 cannot be
        /// read into a short.
        /// </summary>
        [DataMember]
        [JsonProperty("event_timezone")]
        [CsvHelper.Configuration.Attributes.Name("event_timezone")]
        public short? EventTimezone { get; set; }

        [DataMember]
        [JsonProperty("resource")]
        [CsvHelper.Configuration.Attributes.Name("resource")]
        public string Resource { get; set; }

        [DataMember]
        [JsonProperty("outcome")]
        [CsvHelper.Configuration.Attributes.Name("outcome")]
        public string Outcome { get; set; }

        [DataMember]
        [JsonProperty("userid")]
        [CsvHelper.Configuration.Attributes.Name("userid")]
        public int UserId { get; set; }

        [DataMember]
        [JsonProperty("patient_id")]
        [CsvHelper.Configuration.Attributes.Name("patient_id")]
        public Guid PatientId { get; set; }

        [DataMember]
        [JsonProperty("encounter_id")]
        [CsvHelper.Configuration.Attributes.Name("encounter_id")]
        public string EncounterId { get; set; }

        [DataMember]
        [JsonProperty("customer_id")]
        [CsvHelper.Configuration.Attributes.Name("customer_id")]
        public string CustomerId { get; set; }

        /// <summary>
        /// This stays a plain string; nothing in this class parses it into AuditData.
        /// </summary>
        [DataMember]
        [JsonProperty("data")]
        [CsvHelper.Configuration.Attributes.Name("data")]
        public string Data { get; set; }

        /// <summary>
        /// The class is a DataContract and this property has no DataMember or JsonProperty, so both
        /// Newtonsoft and the data-contract serializer skip it. It stays null after reading JSON
        /// until code assigns it.
        /// </summary>
        public CasAuditData AuditData { get; set; }
    }
}
