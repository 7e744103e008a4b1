using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("fdb_medication")]
    public class FdbMedication
    {
        [Key]
        public decimal medid { get; set; }

        public string brand_name { get; set; }

        public string generic_name { get; set; }
    }
}
