using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("practice_mstr_files")]
    public class PracticeMasterFileEntry
    {
        public string practice_id { get; set; }

        public Guid mstr_file_id { get; set; }
    }
}
