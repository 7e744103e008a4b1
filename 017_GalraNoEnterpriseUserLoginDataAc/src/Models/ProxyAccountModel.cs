/*
 * Holds a domain's proxy-account LDAP username and distinguished name, mapped from the
 * LDAP_-prefixed columns.
 */
using NPoco;

// ReSharper disable InconsistentNaming

namespace GalraNo.Enterprise.UserLoginDataAccess.Models
{
    public class ProxyAccountModel
    {
        [Column("LDAP_Username")] public string LdapUsername { get; set; }

        [Column("LDAP_Distinguished_Name")] public string LdapDistinguishedName { get; set; }
    }
}
