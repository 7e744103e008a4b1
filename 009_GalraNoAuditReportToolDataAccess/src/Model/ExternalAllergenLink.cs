using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("external_allergen_link")]
    public class ExternalAllergenLink
    {
        public decimal imk_fdb_vocab_no_id { get; set; }

        public decimal evd_fdb_vocab_type_id { get; set; }

        public string IMK_EXT_VOCAB_ID { get; set; }

        public decimal evd_ext_vocab_type_id { get; set; }

        public string IMK_EXT_VOCAB_DESC { get; set; }

        public DateTime? link_inactive_date { get; set; }
    }
}
