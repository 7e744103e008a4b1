/*
 * Row shape for one security-group membership of a user in a practice, with login details and the
 * practice and enterprise names. Both verification queries fill it, and a selected user_id column
 * has no property here.
 */
using NPoco;

namespace GalraNo.Enterprise.UserLoginDataAccess.Models
{
    public class LdapUserModel
    {
        [Column("enterprise_id")] public string EnterpriseId { get; set; }

        [Column("practice_id")] public string PracticeId { get; set; }

        [Column("group_id")] public string GroupId { get; set; }

        [Column("pin_id")] public string PinId { get; set; }

        [Column("login_id")] public string LoginId { get; set; }

        [Column("password")] public string Password { get; set; }

        [Column("privacy_level")] public int PrivacyLevel { get; set; }

        [Column("last_logon_date")] public string LastLogonDate { get; set; }

        [Column("practice_name")] public string PracticeName { get; set; }

        [Column("enterprise_name")] public string EnterpriseName { get; set; }
    }
}
