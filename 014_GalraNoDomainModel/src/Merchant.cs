/*
 * Maps cc_ngpay_mstr rows by a composite key of practice, merchant id and pay id, with a slot
 * number, a device description and audit columns.
 */
using System;
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("cc_ngpay_mstr")]
    [PrimaryKey("practice_id,ngmerchant_id,ngpay_id")]
    public class Merchant
    {
        [Column("practice_id")]
        public string PracticeId { get; set; }

        [Column("slot")]
        public int Slot { get; set; }

        [Column("ngmerchant_id")]
        public long MerchantId { get; set; }

        [Column("ngpay_id")]
        public long PayId { get; set; }

        [Column("ngpay_device_desc")]
        public string Description { get; set; }

        /// <summary>
        /// These audit columns are declared directly rather than inherited from BaseAudit, and no
        /// row_timestamp column is mapped.
        /// </summary>
        [Column("create_timestamp")]
        public DateTime CreateTimestamp { get; set; }

        [Column("created_by")]
        public int CreatedBy { get; set; }

        [Column("modify_timestamp")]
        public DateTime ModifyTimestamp { get; set; }

        [Column("modified_by")]
        public int ModifiedBy { get; set; }
    }
}
