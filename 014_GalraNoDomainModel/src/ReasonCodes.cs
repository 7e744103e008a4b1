/*
 * Maps reason code rows, each tied to a library Guid, with a code, a description, a library
 * description, a delete flag and audit fields from BaseAudit.
 */
using System;
using NPoco;

namespace GalraNo.DomainModel
{
    public class ReasonCodes : BaseAudit
    {
        [Column("reason_code_id")]
        public Guid ReasonCodeId { get; set; }

        [Column("library_id")]
        public Guid LibId { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column("reazon_code")]
        public string ReasonCode { get; set; }

        [Column("description")]
        public string ReasonCodeDesc { get; set; }

        /// <summary>
        /// LibraryDesc reads the libraryName column. The attribute string decides the column, not
        /// the property name.
        /// </summary>
        [Column("libraryName")]
        public string LibraryDesc { get; set; }
    }
}
