/*
 * Describes a credit-card device registered to a user at an IP address, mapped to user_cc_devices
 * through PetaPoco attributes. Besides the device's name, it carries MAC label and key strings, a
 * counter, an active indicator and the practice, transaction and source values for the row.
 */
using PetaPoco.DataAnnotations;

namespace GalraNo.DomainModel
{
    [TableName("user_cc_devices")]
    [PrimaryKey("user_id,ip_address")]
    public class UserCreditCardDevice
    {
        [Column(Name = "user_id")]
        public int UserId { get; set; }

        [Column(Name = "ip_address")]
        public string IpAddress { get; set; }

        [Column(Name = "device_name")]
        public string DeviceName { get; set; }

        [Column(Name = "mac_label")]
        public string MacLabel { get; set; }

        [Column(Name = "mac_key")]
        public string MacKey { get; set; }

        [Column(Name = "counter")]
        public int Counter { get; set; }

        [Column(Name = "active_device_ind")]
        public string ActiveDeviceIndicator { get; set; }

        [Column(Name = "created_by")]
        public int CreatedBy { get; set; }

        [Column(Name = "modify_by")]
        public int ModifyBy { get; set; }

        [Column(Name = "archive_id")]
        public string ArchiveId { get; set; }

        [Column(Name = "practice_id")]
        public string PracticeId { get; set; }

        [Column(Name = "trans_id")]
        public string TransId { get; set; }

        [Column(Name = "source_id")]
        public string SourceId { get; set; }

        [Column(Name = "source_type")]
        public string SourceType { get; set; }

        [Column(Name = "cc_vendor")]
        public string CCVendor { get; set; }

        [Column(Name = "action_type")]
        public string ActionType { get; set; }

        public override string ToString()
        {
            return $"{DeviceName} - {IpAddress}";
        }
    }
}
