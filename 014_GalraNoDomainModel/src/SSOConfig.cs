/*
 * Maps sso_config rows keyed by a client Guid, holding the client data as one string. The create
 * and modify timestamps are declared directly rather than through BaseAudit.
 */
using NPoco;
using System;

namespace GalraNo.DomainModel
{
    [TableName("sso_config")]
    [PrimaryKey("client_id", AutoIncrement = false)]
    public class SSOConfig
    {
        [Column("client_id")]
        public Guid ClientId { get;  set; }

        [Column("client_data")]
        public string ClientData { get; set; }

        [Column("modify_timestamp")]
        public DateTime ModifyTime { get; set; }

        [Column("create_timestamp")]
        public DateTime CreateTime { get; set; }
    }
}
