/*
 * Holds four decimal codes, of which only hic_root may be null.
 */
namespace GalraNo.AuditReportTool.Model.Dto
{
    public class IngredientCodeDto
    {
        public decimal dam_id { get; set; }
        public decimal hic_seqn { get; set; }
        public decimal? hic_root { get; set; }
        public decimal hicl_seqno { get; set; }
    }
}
