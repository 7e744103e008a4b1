/*
 * Maps sig_events_mstr, with one row per caller-set string sig_id; SigEvent rows refer to these
 * rows through their SigId.
 */
using GalraNo.DomainModel.BaseClasses;
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("sig_events_mstr")]
    [PrimaryKey("sig_id", AutoIncrement = false)]
    public class SigEventMaster : BaseAudit
    {
        [Column("sig_id")]
        public string SigId { get; set; }

        [Column("event_enum")]
        public string EventEnum { get; set; }

        [Column("event_description")]
        public string EventDescription { get; set; }

        [Column("event_source_type")]
        public string EventSourceType { get; set; }

    }
}
