/*
 * Holds one diagnosis search hit: the ICD code and description, the matched term, an integer Rank,
 * and HCC, NGHCC and RxHCC ids and descriptions with nullable double coefficients, including the
 * Over65, Under65 and LowIncome fields.
 */
namespace GalraNo.AuditReportTool.Model.Dto
{
    public class DiagnosisSearchDto
    {
        public double? comm_coefficient { get; set; }
        public double? HCC_inst_coefficient { get; set; }
        public string HCC_Description { get; set; }
        public string HCC_ID { get; set; }
        public string NGHCC_ID { get; set; }
        public string NGRxHCC_ID { get; set; }
        public double? Over65 { get; set; }
        public double? Under65 { get; set; }
        public double? LowIncome_Over65 { get; set; }
        public double? LowIncome_Under65 { get; set; }
        public double? RxHCC_inst_coefficient { get; set; }
        public string RxHCC_Description { get; set; }
        public string RxHCC_ID { get; set; }
        public string ICD_description { get; set; }
        public int Rank { get; set; }
        public string ICD { get; set; }
        public string term { get; set; }
    }
}
