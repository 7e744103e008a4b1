using NPoco;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// The declared key is the code column, which maps to
    /// InsuranceId.
    /// </summary>
    [TableName("insurance_type")]
    [PrimaryKey("code", AutoIncrement = false)]
    public class InsuranceTypeMaster
    {
        [Column("code")]
        public string InsuranceId { get; set; }

        [Column("description")]
        public string InsuranceType { get; set; }
    }
}
