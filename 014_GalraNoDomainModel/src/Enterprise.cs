/*
 * Maps enterprise rows keyed by a string enterprise_id, the same string type Account uses for its
 * EnterpriseId scope. Each row holds a name, a note, a delete flag and audit fields.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("enterprise")]
    [PrimaryKey("enterprise_id", AutoIncrement = false)]
    public class Enterprise : BaseAudit
    {
        [Column("enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column("enterprise_name")]
        public string EnterpriseName { get; set; }

        [Column("note")]
        public string Note { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }
    }
}
