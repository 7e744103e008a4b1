/*
 * Row shape for an enterprise's id and name, mapped by NPoco column attributes.
 */
using NPoco;

namespace GalraNo.Enterprise.UserLoginDataAccess.Models
{
    public class EnterpriseModel
    {
        [Column("enterprise_id")] public string EnterpriseId { get; set; }

        [Column("enterprise_name")] public string EnterpriseName { get; set; }
    }
}
