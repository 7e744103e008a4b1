/*
 * Reads the mfa_ columns of sys_info, namely a base URL, a region, a service ARN and a service
 * name, together with the lock interval.
 */
using NPoco;

namespace GalraNo.DomainModel
{
    [TableName("sys_info")]
    [PrimaryKey("lock_interval")]
    public class MfaConfig
    {
        [Column("mfa_base_url")]
        public string BaseUrl { get; set; }

        [Column("mfa_aws_region")]
        public string Region { get; set; }

        [Column("mfa_service_arn")]
        public string ServiceArn { get; set; }

        [Column("mfa_aws_service_name")]
        public string ServiceName { get; set; }

        [Column("lock_interval")]
        public int LockInterval { get; set; }
    }
}
