/*
 * Maps one event row in sig_events: a caller-assigned Guid key, the enterprise and practice it
 * belongs to, up to four nullable source Guids, and the sig_msg, pre_mod and post_mod text.
 */
using GalraNo.DomainModel.BaseClasses;
using NPoco;
using System;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// AutoIncrement is false, so the caller must create SigEventId before an insert, for example
    /// with Guid.NewGuid().
    /// </summary>
    [TableName("sig_events")]
    [PrimaryKey("sig_event_id", AutoIncrement = false)]
    public class SigEvent : BaseAudit
    {
        [Column("sig_event_id")]
        public Guid SigEventId { get; set; }

        [Column("enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column("practice_id")]
        public string PracticeId { get; set; }

        [Column("source1_id")]
        public Guid? Source1Id { get; set; }

        [Column("source2_id")]
        public Guid? Source2Id { get; set; }

        [Column("source3_id")]
        public Guid? Source3Id { get; set; }

        [Column("source4_id")]
        public Guid? Source4Id { get; set; }

        [Column("event_source_type")]
        public string EventSourceType { get; set; }

        /// <summary>
        /// Holds the same string as SigEventMaster.SigId, the key of that table, so an event's
        /// definition row is found by matching this value.
        /// </summary>
        [Column("sig_id")]
        public string SigId { get; set; }

        [Column("sig_msg")]
        public string SigMsg { get; set; }

        [Column("pre_mod")]
        public string PreMod { get; set; }

        [Column("post_mod")]
        public string PostMod { get; set; }

        [Column("group_id")]
        public int? GroupId { get; set; }

        [Column("create_timestamp_tz")]
        public short? CreateTimestampTz { get; set; }

        [Column("modify_timestamp_tz")]
        public short? ModifyTimestampTz { get; set; }
    }
}
