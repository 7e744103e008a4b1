/*
 * Holds one audit event with the people, place, time, hash and data-trail fields for data-contract
 * serialization. With no JsonProperty attributes, Newtonsoft writing this DataContract class emits
 * only the DataMember properties, under their C# names.
 */
using GalraNo.Contract.Audit.Common;
using System;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    /// <summary>
    /// The class carries DataContract and each property has DataMember, so data-contract
    /// serialization writes these fields.
    /// </summary>
    [DataContract]
    public class AuditEvent
    {
        [DataMember]
        public Guid Id { get; set; }

        [DataMember]
        public AuditCategory CategoryId { get; set; }

        [DataMember]
        public AuditAction ActionId { get; set; }

        [DataMember]
        public ActionType? ActionType { get; set; }

        [DataMember]
        public string SourceProductDescription { get; set; }

        [DataMember]
        public string StationId { get; set; }

        [DataMember]
        public string EventMessage { get; set; }

        [DataMember]
        public DateTime EventTimestamp { get; set; }

        [DataMember]
        public string Timezone { get; set; }

        [DataMember]
        public string EnterpriseName { get; set; }

        [DataMember]
        public string PracticeName { get; set; }

        [DataMember]
        public string CreatedByUserFirstName { get; set; }

        [DataMember]
        public string CreatedByUserLastName { get; set; }

        [DataMember]
        public string LocationName { get; set; }

        [DataMember]
        public string PersonFirstName { get; set; }

        [DataMember]
        public string PersonLastName { get; set; }

        [DataMember]
        public string HashCode { get; set; }

        /// <summary>
        /// This is nullable, so a reader sees three states: true, false, or null when no result was
        /// set.
        /// </summary>
        [DataMember]
        public bool? IsTampered { get; set; }

        /// <summary>
        /// Nothing here ties this count to the length of DataTrail, so code that fills one must set
        /// the other itself.
        /// </summary>
        [DataMember]
        public int DataTrailCount { get; set; }

        [DataMember]
        public string AuditDetails { get; set; }

        [DataMember]
        public string HashVersion { get; set; }

        [DataMember]
        public Guid? LocationId { get; set; }

        [DataMember]
        public int ProcessId { get; set; }

        [DataMember]
        public Guid? SiteId { get; set; }

        [DataMember]
        public string EnterpriseId { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public int CreatedBy { get; set; }

        /// <summary>
        /// A nullable short held apart from the Timezone string, while EventTimestamp is a plain
        /// DateTime with no offset of its own.
        /// </summary>
        [DataMember]
        public short? EventTimestampTimezone { get; set; }

        /// <summary>
        /// This stays null until it is set, so consumers must check for null before reading
        /// elements.
        /// </summary>
        [DataMember]
        public DataTrail[] DataTrail { get; set; }

        /// <summary>
        /// A separate string from AuditDetails: both serialize independently, and the class keeps
        /// no link between them.
        /// </summary>
        [DataMember]
        public string AuditEventDetails { get; set; }

        [DataMember]
        public Guid EncounterId { get; set; }
    }
}
