/*
 * Maps service_item_mstr rows, pairing a caller-assigned string service_item_id key with its
 * description; AutoIncrement is false.
 */
using GalraNo.DomainModel.BaseClasses;
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("service_item_mstr")]
    [PrimaryKey("service_item_id", AutoIncrement = false)]
    public class ServiceItemMaster : BaseAudit
    {
        [Column("service_item_id")]
        public string ServiceItemId { get; set; }

        [Column("description")]
        public string Description { get; set; }
    }
}
