/*
 * Maps user_cc_merchant with PetaPoco attributes instead of NPoco. The key is the four columns
 * practice_id, user_id, merchant_id and pay_id taken together. [Serializable] lets formatters that
 * require it serialize the object.
 */
using PetaPoco.DataAnnotations;
using System;

namespace GalraNo.DomainModel
{
    [TableName("user_cc_merchant")]
    [Serializable]
    [PrimaryKey("practice_id, user_id, merchant_id, pay_id")]
    public class UserMerchantCreditCardDevice
    {
        /// <summary>
        /// Gets or sets the user identifier.
        /// </summary>
        /// <value>
        /// The user identifier.
        /// </value>
        [Column("user_id")]
        public int UserId { get; set; }

        [Column(Name = "merchant_id")]
        public string MerchantId { get; set; }

        [Column(Name = "pay_id")]
        public string PayId { get; set; }

        [Column(Name = "practice_id")]
        public string PracticeId { get; set; }

        [Column(Name = "device_desc")]
        public string DeviceDesc { get; set; }

        [Column(Name = "active_merchant_ind")]
        public string ActiveMerchantIndicator { get; set; }

        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }

        [Column(Name = "modify_by")]
        public int ModifyBy { get; set; }

        /// <summary>
        /// Gives the description, then the merchant id, for example "Front desk - M42". A null
        /// DeviceDesc yields " - M42", since concatenation treats null as empty.
        /// </summary>
        public override string ToString()
        {
            return DeviceDesc + " - " + MerchantId;
        }
    }
}
