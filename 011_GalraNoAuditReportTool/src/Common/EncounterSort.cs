/*
 * Has the same shape as Encounter, but EncounterNumber is an int, so comparisons are numeric. For
 * example, 9 orders before 10, whereas the ordinal strings "9" and "10" order the other way.
 */
using System;
using System.ComponentModel;

namespace GalraNo.AuditReportTool.Common
{
    public class EncounterSort
    {
        public Guid Id { get; set; }
        [DisplayName("Enc Number")]
        public int EncounterNumber { get; set; }
        [DisplayName("Patient Name")]
        public string PatientName { get; set; }
        public Guid PersonId { get; set; }
        [DisplayName("Date")]
        public DateTime Timestamp { get; set; }
        public string Status { get; set; }
        [DisplayName("Rendering")]
        public string RenderingProviderName { get; set; }
        [DisplayName("Referring")]
        public string ReferringProviderName { get; set; }
    }
}
