/*
 * Maps icd_category_mstr rows keyed by a Guid, holding long and short descriptions, a note, a
 * delete flag and audit fields from BaseAudit.
 */
using System;
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("icd_category_mstr")]
    [PrimaryKey("icd_category_id", AutoIncrement = false)]
    public class IcdCategory : BaseAudit
    {
        [Column("icd_category_id")]
        public Guid IcdCategoryId { get; set; }

        [Column("description")]
        public string Description { get; set; }

        [Column("short_description")]
        public string ShortDescription { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column("note")]
        public string Note { get; set; }

        /// <summary>
        /// kbm_ind, show_in_epm_ind and show_in_ehr_ind are three independent string flags. Each is
        /// mapped as raw text, and no combination is enforced here.
        /// </summary>
        [Column("kbm_ind")]
        public string KbmIndicator { get; set; }

        [Column("show_in_epm_ind")]
        public string ShowInEpmIndicator { get; set; }

        [Column("show_in_ehr_ind")]
        public string ShowInEhrIndicator { get; set; }
    }
}
