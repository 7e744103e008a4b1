using System;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("paq_action_additional_signee")]
    public class PaqActionAdditionalSignee
    {
        public Guid action_id { get; set; }
    }
}
