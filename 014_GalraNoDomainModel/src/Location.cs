/*
 * Maps a location row by column name on top of BaseAudit: a Guid id, name, string delete
 * indicator, integer sequence and type, with no table or key attribute.
 */
using System;
using NPoco;
using PetaPoco;

namespace  GalraNo.DomainModel
{
    public class Location : BaseAudit
    {

        [Column("location_id")]
        public Guid LocationId { get; set; }

        [Column("location_name")]
        public string LocationName { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column("seq_nbr")]
        public int SequenceNumber { get; set; }

        [Column("type")]
        public string LocationType { get; set; }
    }
}
