/*
 * Holds the nbr_invalid_login count and deactivate_invalid_login_ind flag columns read from
 * sys_info.
 */
using NPoco;

namespace GalraNo.Enterprise.UserLoginDataAccess.Models
{
    public class InvalidLoginRequestModel
    {
        [Column("nbr_invalid_login")] public int InvalidLoginAttempts { get; set; }
        [Column("deactivate_invalid_login_ind")] public string InvalidLoginDeactivate { get; set; }
    }
}
