using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("security_items")]
    public class SecurityItem : IDeleteIndicator
    {
        public int perm_pos { get; set; }

        public string delete_ind { get; set; }

        public string item_type { get; set; }

        public string description { get; set; }

        public string operation_item { get; set; }
    }
}
