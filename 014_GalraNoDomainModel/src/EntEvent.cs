/*
 * Maps events rows to an NPoco entity with an event name, a delete indicator and audit fields from
 * BaseAudit.
 */
using NPoco;
using System;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// The declared key is the mapped id enterprise_event_id.
    /// </summary>
    [TableName("events")]
    [PrimaryKey("enterprise_event_id", AutoIncrement = false)]
    public class EntEvent : BaseAudit
    {
        /// <summary>
        /// A string with no Column attribute, separate from the Guid key held in EnterpriseEventId.
        /// </summary>
        public string Id { get; set; }

        [Column("enterprise_event_id")]
        public Guid EnterpriseEventId { get; set; }

        [Column("delete_ind")]
        public string DeleteInd { get; set; }

        [Column("enterprise_event_name")]
        public string EnterpriseEventName { get; set; }
    }
}
