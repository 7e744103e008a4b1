/*
 * Maps sso_config rows through PetaPoco, pairing a client Guid with that client's data held as a
 * string.
 */
using System;
using PetaPoco.DataAnnotations;

namespace GalraNo.DomainModel
{
    [TableName("sso_config")]
    public class SsoConfigDomainModel
    {
        [Column("client_id")]
        public Guid ClientId { get; set; }

        [Column("client_data")]
        public string ClientData { get; set; }
    }
}
