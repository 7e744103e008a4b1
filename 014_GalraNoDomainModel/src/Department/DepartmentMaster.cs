/*
 * Maps rows of the mstr_lists table, keyed by mstr_list_item_id, to a department Guid and
 * description through NPoco, extending BaseAudit.
 */
using NPoco;
using System;

namespace GalraNo.DomainModel.Department
{
    [TableName("mstr_lists")]
    [PrimaryKey("mstr_list_item_id")]
    public class DepartmentMaster : BaseAudit
    {
        [Column("mstr_list_item_id")]
        public Guid DepartmentId { get; set; }

        [Column("mstr_list_item_desc")]
        public string Department { get; set; }

    }
}
