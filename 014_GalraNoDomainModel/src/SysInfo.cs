/*
 * Reads the limited_user_lic_ind flag as a single char and the lock interval from sys_info, the
 * same table MfaConfig maps.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("sys_info")]
    [PrimaryKey("lock_interval")]
    public class SysInfo
    {
        [Column("limited_user_lic_ind")]
        public char LimitedUserLicenseIndicator { get; set; }

        [Column("lock_interval")]
        public int LockInterval { get; set; }
    }
}
