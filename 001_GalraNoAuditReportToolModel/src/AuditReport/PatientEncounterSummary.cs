using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    /// <summary>
    /// Encounter header for a patient. Each time is stored three ways: the local value, a UTC copy
    /// and a local offset in minutes. Keep the three consistent when any one of them changes.
    /// </summary>
    [DataContract]
    public class PatientEncounterSummary
    {
        /// <summary>
        /// Gets or sets the unique identifier for the patient's demographics information.
        /// </summary>
        /// <value>
        /// The unique identifier for the patient's demographics information.
        /// </value>
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        /// <summary>
        /// Gets or sets the ID of the enterprise which houses the patient's chart.
        /// </summary>
        /// <value>
        /// The enterprise ID.
        /// </value>
        [DataMember]
        [JsonProperty("enterpriseId")]
        [MaxLength(5)]
        public string EnterpriseId { get; set; }

        /// <summary>
        /// Gets or sets the ID of the practice which houses the patient's chart.
        /// </summary>
        /// <value>
        /// The practice ID.
        /// </value>
        [DataMember]
        [JsonProperty("practiceId")]
        [MaxLength(4)]
        public string PracticeId { get; set; }

        /// <summary>
        /// Gets or sets the person ID.
        /// </summary>
        /// <value>
        /// The person ID.
        /// </value>
        [DataMember]
        [JsonProperty("personId")]
        public Guid? PersonId { get; set; }

        /// <summary>
        /// Gets or sets the timestamp of this encounter as stored in the UI database.
        /// </summary>
        /// <value>
        ///     The timestamp of this encounter as stored in the UI database.
        /// </value>
        /// <remarks>
        /// This value is thought to be stored in UTC.
        /// </remarks>
        [DataMember]
        [JsonProperty("timestamp")]
        public DateTime? Timestamp { get; set; }

        /// <summary>Gets or sets the timestamp (UTC).</summary>
        /// <value>The timestamp (UTC).</value>
        [DataMember]
        [JsonProperty("timestampUtc")]
        public DateTime? TimestampUtc { get; set; }

        /// <summary>
        /// Gets or sets the Encounter's timestamp local UTC clock offset.
        /// </summary>
        /// <value>
        /// The local UTC clock offset (e.g. <c>-420</c> for PDT, <c>-300</c> for EDT, and so forth). This value 
        /// is taken from the local server or workstation's clock.
        /// </value>
        [DataMember]
        [JsonProperty("timestampLocalUtcOffset")]
        public int? TimestampLocalUtcOffset { get; set; }

        /// <summary>
        /// Gets or sets the Encounter's timestamp timezone.
        /// </summary>
        /// <value>
        ///     The Encounter's  timestamp timezone.
        /// </value>
        [DataMember]
        [JsonProperty("timestampTimezone")]
        public int? TimestampTimezone { get; set; }

        /// <summary>
        /// Gets or sets the location ID.
        /// </summary>
        /// <value>
        /// The location ID.
        /// </value>
        [DataMember]
        [JsonProperty("locationId")]
        public Guid? LocationId { get; set; }

        /// <summary>
        /// Gets or sets the name of the location.
        /// </summary>
        /// <value>
        /// The name of the location.
        /// </value>
        [DataMember]
        [JsonProperty("locationName")]
        [MaxLength(40)]
        public string LocationName { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this <see cref="PatientEncounterSummary"/> is locked.
        /// </summary>
        /// <value>
        ///   <c>true</c> if locked; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        [JsonProperty("isLocked")]
        public bool IsLocked { get; set; }

        /// <summary>
        /// Gets or sets the provider ID.
        /// </summary>
        /// <value>
        /// The provider ID.
        /// </value>
        [DataMember]
        [JsonProperty("renderingProviderId")]
        public Guid? RenderingProviderId { get; set; }

        /// <summary>
        /// Gets or sets the name of the provider.
        /// </summary>
        /// <value>
        /// The name of the provider.
        /// </value>
        [DataMember]
        [JsonProperty("renderingProviderName")]
        [MaxLength(75)]
        public string RenderingProviderName { get; set; }

        /// <summary>
        /// Gets or sets the status.
        /// </summary>
        /// <value>
        /// The status.
        /// </value>
        [DataMember]
        [JsonProperty("status")]
        [MaxLength(1)]
        public string Status { get; set; }

        /// <summary>
        /// Gets or sets the encounter number.
        /// </summary>
        /// <value>
        /// The encounter number.
        /// </value>
        [DataMember]
        [JsonProperty("encounterNumber")]
        public int EncounterNumber { get; set; }

        /// <summary>
        /// Gets or sets the referring provider ID.
        /// </summary>
        /// <value>
        /// The referring provider ID.
        /// </value>
        [DataMember]
        [JsonProperty("referringProviderId")]
        public Guid? ReferringProviderId { get; set; }

        /// <summary>
        /// Gets or sets the name of the referring provider.
        /// </summary>
        /// <value>
        /// The name of the referring provider.
        /// </value>
        [DataMember]
        [JsonProperty("referringProviderName")]
        [MaxLength(75)]
        public string ReferringProviderName { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether or not this encounter should be printed on statements.
        /// </summary>
        /// <value>
        /// <c>true</c> if this encounter is printed on statements; otherwise, <c>false</c>.
        /// </value>
        [DataMember]
        [JsonProperty("printOnStatements")]
        public bool PrintOnStatements { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether or not this encounter is sensitive to others.
        /// </summary>
        /// <value>
        /// <c>true</c> if this encounter is a sensitive encounter;	otherwise, <c>false</c>.
        /// </value>
        /// <remarks>
        /// When <c>true</c>, users may only view this encounter or information about it if they have been granted
        /// a UI role which includes the "Allow using Sensitive Encounters in charts" privilege.
        /// </remarks>
        [DataMember]
        [JsonProperty("isSensitive")]
        public bool IsSensitive { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether or not to suppress portal functions for this encounter.
        /// </summary>
        /// <value>
        /// <c>true</c> if this encounter should suppress portal functions; <c>false</c> otherwise.
        /// </value>
        [DataMember]
        [JsonProperty("suppressPortal")]
        public bool SuppressPortal { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether or not to suppress outreach functions for this encounter.
        /// </summary>
        /// <value>
        /// <c>true</c> if this encounter should suppress outreach functions; <c>false</c> otherwise.
        /// </value>
        [DataMember]
        [JsonProperty("suppressOutreach")]
        public bool SuppressOutreach { get; set; }

        /// <summary>
        /// Gets or sets the patient's check-in date/time.
        /// </summary>
        /// <value>
        /// The encounter's check in date time as recorded in the UI.
        /// </value>
        [DataMember]
        [JsonProperty("checkInDateTime")]
        public DateTime? CheckInDateTime { get; set; }

        /// <summary>
        /// Gets or sets the encounter's check in date time's UTC representation.
        /// </summary>
        /// <value>
        /// The encounter's check in date time in UTC.
        /// </value>
        [DataMember]
        [JsonProperty("checkInDateTimeUtc")]
        public DateTime? CheckInDateTimeUtc { get; set; }
        
        /// <summary>
        /// Gets or sets the encounter's check in date time UTC offset.
        /// </summary>
        /// <value>
        /// The encounter's check in date time UTC offset (e.g. <c>-420</c> for PDT, <c>-300</c> for EDT, and so forth).
        /// </value>
        [DataMember]
        [JsonProperty("checkInDateTimeLocalUtcOffset")]
        public int? CheckInDateTimeLocalUtcOffset { get; set; }

        /// <summary>
        /// Gets or sets the check in timezone.
        /// </summary>
        /// <value>
        /// The check in timezone.
        /// </value>
        [DataMember]
        [JsonProperty("checkInTimezone")]
        public int? CheckInTimezone { get; set; }

        /// <summary>
        /// Gets or sets the check out date time.
        /// </summary>
        /// <value>
        /// The check out date time.
        /// </value>
        [DataMember]
        [JsonProperty("checkOutDateTime")]
        public DateTime? CheckOutDateTime { get; set; }

        /// <summary>
        /// Gets or sets the check out date time UTC.
        /// </summary>
        /// <value>
        /// The check out date time UTC.
        /// </value>
        [DataMember]
        [JsonProperty("checkOutDateTimeUtc")]
        public DateTime? CheckOutDateTimeUtc { get; set; }

        /// <summary>
        /// Gets or sets the check out date time UTC offset.
        /// </summary>
        /// <value>
        /// The check out date time UTC offset (e.g. <c>-420</c> for PDT, <c>-300</c> for EDT, and so forth).
        /// </value>
        [DataMember]
        [JsonProperty("checkOutDateTimeLocalUtcOffset")]
        public int? CheckOutDateTimeLocalUtcOffset { get; set; }

        /// <summary>
        /// Gets or sets the check out timezone.
        /// </summary>
        /// <value>
        /// The check out timezone.
        /// </value>
        [DataMember]
        [JsonProperty("checkOutTimezone")]
        public int? CheckOutTimezone { get; set; }

        /// <summary>
        /// Gets or sets the encounter.
        /// </summary>
        /// <value>
        /// The encounter.
        /// </value>
        [JsonProperty("encounter", NullValueHandling = NullValueHandling.Ignore)]
        [Obsolete]
        public object Encounter { get; set; }

        /// <summary>
        /// Gets or sets the person.
        /// </summary>
        /// <value>
        /// The person.
        /// </value>
        [JsonProperty("person", NullValueHandling = NullValueHandling.Ignore)]
        [Obsolete]
        public object Person { get; set; }

        /// <summary>
        /// Gets or sets the chart.
        /// </summary>
        /// <value>
        /// The chart.
        /// </value>
        [JsonProperty("chart", NullValueHandling = NullValueHandling.Ignore)]
        [Obsolete]
        public object Chart { get; set; }

        /// <summary>
        /// Gets or sets the location.
        /// </summary>
        /// <value>
        /// The location.
        /// </value>
        [JsonProperty("location", NullValueHandling = NullValueHandling.Ignore)]
        [Obsolete]
        public object Location { get; set; }
    }
}
