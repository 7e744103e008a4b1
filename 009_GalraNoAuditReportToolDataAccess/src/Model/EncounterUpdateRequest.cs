/*
 * Carries the fields a caller may change on an encounter and maps to no table. Nullable types let
 * a field stay unset. PatchRequestDependency attributes link fields by name to the other fields
 * they depend on.
 */
using GalraNo.AuditReportTool.Model.Common;
using System;

namespace GalraNo.AuditReportTool.DataAccess.Model
{
    public class EncounterUpdateRequest
    {
        #region properties
        public Guid? PatientTypeId { get; set; }
        public Guid? RenderingProviderId { get; set; }
        public bool IsClinical { get; set; }
        public bool IsBillable { get; set; }
        public bool IsOptical { get; set; }
        public Guid LocationId { get; set; }
        public string Remarks { get; set; }
        public DateTime? OnsetDate { get; set; }
        public string OnsetTime { get; set; }
        /// <summary>
        /// AdmitDate names DischargeDate and FacilityId, and each of those names AdmitDate back, so
        /// the link runs in both directions.
        /// </summary>
        [PatchRequestDependency(new string[] { "DischargeDate", "FacilityId" })]
        public DateTime? AdmitDate { get; set; }
        [PatchRequestDependency("AdmitDate")]
        public DateTime? DischargeDate { get; set; }
        public Guid? ReferringProviderId { get; set; }
        public Guid? SupervisingProviderId { get; set; }
        public bool PrintOnStatements { get; set; }
        /// <summary>
        /// IsSensitive, SuppressPortal and SuppressOutreach each name the other two, forming one
        /// group of three linked flags.
        /// </summary>
        [PatchRequestDependency(new string[] { "SuppressPortal", "SuppressOutreach" })]
        public bool IsSensitive { get; set; }
        [PatchRequestDependency(new string[] { "IsSensitive", "SuppressOutreach" })]
        public bool SuppressPortal { get; set; }
        [PatchRequestDependency(new string[] { "IsSensitive", "SuppressPortal" })]
        public bool SuppressOutreach { get; set; }
        [PatchRequestDependency("AdmitDate")]
        public Guid? FacilityId { get; set; }
        public Guid? HomelessStatusId { get; set; }

        #endregion
    }
}
