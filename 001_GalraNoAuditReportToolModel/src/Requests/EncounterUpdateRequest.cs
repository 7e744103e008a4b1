/*
 * Carries the editable values of an encounter update as a plain property bag with no logic.
 * Nullable Guid and DateTime members can be left unset, while LocationId and the boolean flags
 * always hold a value, an empty Guid or false when never assigned. OnsetTime is a free string that
 * is not tied to OnsetDate.
 */
namespace GalraNo.AuditReportTool.Model.Requests
{
    using System;

    public class EncounterUpdateRequest
    {
        public Guid? PatientTypeId { get; set; }
        public Guid? RenderingProviderId { get; set; }
        public bool IsClinical { get; set; }
        public bool IsBillable { get; set; }
        public bool IsOptical { get; set; }
        public Guid LocationId { get; set; }
        public string Remarks { get; set; }
        public DateTime? OnsetDate { get; set; }
        public string OnsetTime { get; set; }
        public DateTime? AdmitDate { get; set; }
        public DateTime? DischargeDate { get; set; }
        public Guid? ReferringProviderId { get; set; }
        public Guid? SupervisingProviderId { get; set; }
        public bool PrintOnStatements { get; set; }
        public bool IsSensitive { get; set; }
        public bool SuppressPortal { get; set; }
        public bool SuppressOutreach { get; set; }
        public Guid? FacilityId { get; set; }
        public Guid? HomelessStatusId { get; set; }
    }
}
