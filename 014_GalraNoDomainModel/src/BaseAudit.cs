/*
 * Abstract base holding the audit columns shared by the entities that inherit it. NPoco maps these
 * inherited properties along with each subclass's own columns.
 */
using System;
using NPoco;

namespace GalraNo.DomainModel
{
    public abstract class BaseAudit
    {
        [Column("create_timestamp")]
        public DateTime CreateTimestamp { get; set; }

        [Column("created_by")]
        public int CreatedBy { get; set; }

        [Column("modify_timestamp")]
        public DateTime ModifyTimestamp { get; set; }

        [Column("modified_by")]
        public int ModifiedBy { get; set; }

        /// <summary>
        /// Held as raw bytes; nothing here reads or compares them.
        /// </summary>
        [Column("row_timestamp")]
        public byte[] RowTimestamp { get; set; }
    }
}
