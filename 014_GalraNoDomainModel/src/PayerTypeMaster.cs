/*
 * Maps payer_mstr rows keyed by a Guid, exposing the payer_name column as PayerType alongside a
 * delete indicator.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("payer_mstr")]
    [PrimaryKey("payer_id", AutoIncrement = false)]
    public class PayerTypeMaster
    {
        [Column("payer_id")]
        public System.Guid PayerId { get; set; }

        [Column("delete_ind")]
        public string DeleteInd { get; set; }

        [Column("payer_name")]
        public string PayerType { get; set; }
    }
}
