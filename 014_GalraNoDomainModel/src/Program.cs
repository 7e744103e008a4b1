/*
 * Maps program_mstr rows to the ProgramList class, keyed by the program_id Guid exposed as Id,
 * with a name, a description, a delete flag and audit fields.
 */
using System;
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("program_mstr")]
    [PrimaryKey("program_id", AutoIncrement = false)]
    public class ProgramList: BaseAudit
    {
        [Column("program_id")]
        public Guid Id { get; set; }

        [Column("program_name")]
        public string ProgramName { get; set; }

        [Column("program_desc")]
        public string ProgramDesc { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }
    }
}
