/*
 * Maps the eight rvu label columns of library_mstr, each held as a string, with practice_id
 * declared as the key.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("library_mstr")]
    [PrimaryKey("practice_id")]
    public class SIMRVULabels
    {
        [Column("rvu1")]
        public string Rvu1 { get; set;}

        [Column("rvu2")]
        public string Rvu2 { get; set; }

        [Column("rvu3")]
        public string Rvu3 { get; set; }

        [Column("rvu4")]
        public string Rvu4 { get; set; }

        [Column("rvu5")]
        public string Rvu5 { get; set; }

        [Column("rvu6")]
        public string Rvu6 { get; set; }

        [Column("rvu7")]
        public string Rvu7 { get; set; }

        [Column("rvu8")]
        public string Rvu8 { get; set; }
    }
}
