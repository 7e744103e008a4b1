/*
 * Holds one option value under a three-part key of app name, instance name and key name. The
 * properties map to columns with the same names.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    [Table("configuration_options")]
    public class ConfigurationOptions
    {
        [Key]
        public string app_name { get; set; }

        [Key]
        public string instance_name { get; set; }

        [Key]
        public string key_name { get; set; }


        public string option_value { get; set; }

    }
}
