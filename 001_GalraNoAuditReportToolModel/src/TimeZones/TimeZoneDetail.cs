/*
 * Maps rows of the timezone_zones table with a composite key whose Column Order values run zone
 * name, then until year, then UTC offset. ZoneName may be empty but not null.
 */
namespace GalraNo.AuditReportTool.Model.TimeZones
{
    using System.ComponentModel.DataAnnotations;
    using System.ComponentModel.DataAnnotations.Schema;

    [Table("timezone_zones")]
    public class TimeZoneDetail
    {
        [Key]
        [Column("zone_name", Order = 1)]
        [Required(AllowEmptyStrings = true)]
        [StringLength(200)]
        public string ZoneName { get; set; }

        [Key]
        [Column("utc_offset", Order = 10)]
        [Required]
        public int UtcOffset { get; set; }

        [Key]
        [Column("until_year", Order = 9)]
        [Required]
        public int UntillYear { get; set; }
    }
}
