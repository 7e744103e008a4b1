using NPoco;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// The declared key server_id matches no mapped property; ServiceId maps to code.
    /// </summary>
    [TableName("service_type")]
    [PrimaryKey("server_id")]
    public class ServiceTypeMaster : BaseAudit
    {
        [Column("code")]
        public string ServiceId { get; set; }

        [Column("description")]
        public string ServiceType { get; set; }
    }
}
