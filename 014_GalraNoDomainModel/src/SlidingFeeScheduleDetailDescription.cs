/*
 * Maps sliding_fee_sch_dtl_descs rows, each pairing a sliding fee Guid and a detail Guid with
 * description text. The class declares no PrimaryKey attribute.
 */
using GalraNo.DomainModel.BaseClasses;
using NPoco;
using System;

namespace GalraNo.DomainModel
{
    [TableName("sliding_fee_sch_dtl_descs")]
    public class SlidingFeeScheduleDetailDescription : BaseAudit
    {
        [Column("sliding_fee_id")]
        public Guid SlidingFeeId { get; set; }

        [Column("sliding_fee_detail_id")]
        public Guid SlidingFeeDetailId { get; set; }

        [Column("description")]
        public string Description { get; set; }
    }
}
