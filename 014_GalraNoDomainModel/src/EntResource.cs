/*
 * Maps resources rows keyed by a resource_id Guid, with a name, a delete indicator and audit
 * fields. The string Id carries no Column attribute.
 */
using System;
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("resources")]
    [PrimaryKey("resource_id", AutoIncrement = false)]
    public class EntResource : BaseAudit
    {
        public string Id { get; set; }

        [Column("delete_ind")]
        public string DeleteInd { get; set; }

        [Column("resource_id")]
        public Guid ResourceId { get; set; }

        [Column("resource_name")]
        public string ResourceName { get; set; }
    }
}
