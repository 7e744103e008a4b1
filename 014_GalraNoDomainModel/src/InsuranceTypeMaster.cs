using NPoco;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// The declared key insurance_id matches no mapped property; the code column maps to
    /// InsuranceId.
    /// </summary>
    [TableName("insurance_type")]
    [PrimaryKey("insurance_id")]
    public class InsuranceTypeMaster
    {
        [Column("code")]
        public string InsuranceId { get; set; }

        [Column("description")]
        public string InsuranceType { get; set; }
    }
}
