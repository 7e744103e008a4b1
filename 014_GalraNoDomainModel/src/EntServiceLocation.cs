/*
 * Maps location_mstr rows keyed by the location_id Guid, exposed as ServiceLocationId. Each row
 * holds the service_location name, a delete indicator and audit fields, and the string Id has no
 * Column attribute.
 */
using NPoco;
using System;

namespace GalraNo.DomainModel
{
    [TableName("location_mstr")]
    [PrimaryKey("location_id", AutoIncrement = false)]
    public class EntServiceLocation : BaseAudit
    {
        public string Id { get; set; }
        
        [Column("delete_ind")]
        public string DeleteInd { get; set; }

        [Column("location_id")]
        public Guid ServiceLocationId { get; set; }

        [Column("service_location")]
        public string ServiceLocation { get; set; }
    }
}
