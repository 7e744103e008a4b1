/*
 * Maps enterprise_classifications rows keyed by a Guid, with a name and audit fields. Id is a
 * string with no Column attribute, unlike the other properties.
 */
using NPoco;
using System;

namespace GalraNo.DomainModel
{
    [TableName("enterprise_classifications")]
    [PrimaryKey("enterprise_class_id", AutoIncrement = false)]
    public class EntClassification : BaseAudit
    {
        public string Id { get; set; }

        [Column("enterprise_class_id")]
        public Guid EnterpriseClassId { get; set; }

        [Column("enterprise_class_name")]
        public string EnterpriseClassName { get; set; }
    }
}
