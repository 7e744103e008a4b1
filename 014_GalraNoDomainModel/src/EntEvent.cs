using NPoco;
using System;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// The declared key event_id matches no mapped property; the mapped id is enterprise_event_id.
    /// </summary>
    [TableName("events")]
    [PrimaryKey("event_id")]
    public class EntEvent : BaseAudit
    {
        /// <summary>
        /// Has no Column attribute, so the mapper treats it as a column named Id as well.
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
