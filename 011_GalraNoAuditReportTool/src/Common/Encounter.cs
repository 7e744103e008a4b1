/*
 * An encounter row whose encounter number is a string. DisplayName attributes give captions such
 * as "Enc Number" and "Date" to component-model readers, while Id, PersonId and Status carry none.
 */
using System;
using System.ComponentModel;

namespace GalraNo.AuditReportTool.Common
{
    public class Encounter
    {
        public Guid Id { get; set; }
        [DisplayName("Enc Number")]
        public string EncounterNumber { get; set; }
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
