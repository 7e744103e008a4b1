using GalraNo.Contract.Audit.Common;
using System;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    /// <summary>
    /// Only the class carries DataContract and no property has DataMember, so data-contract
    /// serialization writes none of these fields.
    /// </summary>
    [DataContract]
    public class AuditEvent
    {
        public Guid Id { get; set; }

        /// <summary>
        /// CategoryId and ActionId hold enum values from the audit contract, not raw ids.
        /// </summary>
        public AuditCategory CategoryId { get; set; }

        public AuditAction ActionId { get; set; }

        public ActionType? ActionType { get; set; }

        public string SourceProductDescription { get; set; }

        public string StationId { get; set; }

        public string EventMessage { get; set; }

        public DateTime EventTimestamp { get; set; }

        public string Timezone { get; set; }

        public string EnterpriseName { get; set; }

        public string PracticeName { get; set; }

        public string CreatedByUserFirstName { get; set; }

        public string CreatedByUserLastName { get; set; }

        public string LocationName { get; set; }

        public string PersonFirstName { get; set; }

        public string PersonLastName { get; set; }

        public string HashCode { get; set; }

        /// <summary>
        /// Nullable, so null is distinct from false and means no tamper check result.
        /// </summary>
        public bool? IsTampered { get; set; }

        /// <summary>
        /// This count sits beside the DataTrail array, and nothing here keeps the two in step.
        /// </summary>
        public int DataTrailCount { get; set; }

        /// <summary>
        /// AuditDetails and AuditEventDetails are separate string fields.
        /// </summary>
        public string AuditDetails { get; set; }

        public string HashVersion { get; set; }

        public Guid? LocationId { get; set; }

        public int ProcessId { get; set; }

        public Guid? SiteId { get; set; }

        public string EnterpriseId { get; set; }

        public Guid PersonId { get; set; }

        public int CreatedBy { get; set; }

        /// <summary>
        /// Nullable short, stored apart from the Timezone string.
        /// </summary>
        public short? EventTimestampTimezone { get; set; }

        public DataTrail[] DataTrail { get; set; }

        public string AuditEventDetails { get; set; }

        public Guid EncounterId { get; set; }
    }
}
