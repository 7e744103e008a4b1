/*
 * Projects three columns of cc_ngpay_mstr through PetaPoco attributes. Merchant maps the same
 * table through NPoco with its full composite key.
 */
using PetaPoco.DataAnnotations;

namespace GalraNo.DomainModel
{
    [TableName("cc_ngpay_mstr")]
    public class LocationCreditCardDescription
    {
        [Column(Name = "ngmerchant_id")]
        public long MerchantId { get; set; }

        [Column(Name = "ngpay_id")]
        public long NgpayId { get; set; }

        [Column(Name = "ngpay_device_desc")]
        public string Description { get; set; }
    }
}
