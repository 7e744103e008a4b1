/*
 * Maps location_cc_devices rows through PetaPoco attributes, tying a location Guid and a practice
 * to a merchant and device pair. It also renders itself as the description and merchant id.
 */
using System;
using PetaPoco.DataAnnotations;


namespace GalraNo.DomainModel
{
    /// <summary>
    /// Composite key of four columns; the key uses the ngmerchant_id column that MerchantId maps to.
    /// </summary>
    [TableName("location_cc_devices")]
    [PrimaryKey("location_id,ngmerchant_id,ngpay_id,practice_id")]
    public class LocationCreditCardDevice
    {
        [Column("location_id")]
        public Guid LocationId { get; set; }

        [Column(Name = "ngmerchant_id")]
        public long MerchantId { get; set; }

        [Column(Name = "ngpay_id")]
        public long NgpayId { get; set; }

        [Column(Name = "practice_id")]
        public string PracticeId { get; set; }

        [Column(Name = "description")]
        public string Description { get; set; }

        [Column(Name = "active_device_ind")]
        public string ActiveDeviceIndicator { get; set; }

        /// <summary>
        /// Only creator and modifier ids are carried here. The class does not inherit BaseAudit, so
        /// no audit timestamps are mapped.
        /// </summary>
        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }

        [Column(Name = "modify_by")]
        public int ModifyBy { get; set; }

        /// <summary>
        /// For example, Description "Front" and MerchantId 42 give "Front - 42", and a null
        /// Description gives " - 42".
        /// </summary>
        public override string ToString()
        {
            return $"{Description} - {MerchantId}";
        }
    }
}
