using NPoco;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// The declared key is the code column, which ServiceId maps to.
    /// </summary>
    [TableName("service_type")]
    [PrimaryKey("code", AutoIncrement = false)]
    public class ServiceTypeMaster : BaseAudit
    {
        [Column("code")]
        public string ServiceId { get; set; }

        [Column("description")]
        public string ServiceType { get; set; }
    }
}
