/*
 * Maps rows of mstr_lists, where many typed lists share one table; each row is one item, tagged by
 * MasterListType and ordered by ListOrder.
 */
using NPoco;
using PetaPoco;
using System;

namespace  GalraNo.DomainModel
{
    [TableName("mstr_lists")]
    [PrimaryKey("mstr_list_item_id", AutoIncrement = false)]
    public class MasterList : BaseAudit
    {
        [Column("mstr_list_type")]
        public string MasterListType { get; set; }

        /// <summary>
        /// The item Guid is the sole key and is not paired with the list type. It is not
        /// auto-incremented, so callers assign it before insert.
        /// </summary>
        [Column("mstr_list_item_id")]
        public Guid MasterListItemId { get; set; }

        [Column("mstr_list_item_desc")]
        public string MasterListItemDescription { get; set; }

        [Column("list_order")]
        public int ListOrder { get; set; }

        /// <summary>
        /// The indicators here are stored as strings with no conversion.
        /// </summary>
        [Column("cache_ind")]
        public string CacheIndicator { get; set; }

        [Column("external_id")]
        public string ExternalId { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column("show_in_emr_ind")]
        public string ShowInEmrIndicator { get; set; }

        [Column("enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column("practice_id")]
        public string PracticeId { get; set; }

        [Column("nxmd_ind")]
        public string NxmdIndicator { get; set; }

    }
}
