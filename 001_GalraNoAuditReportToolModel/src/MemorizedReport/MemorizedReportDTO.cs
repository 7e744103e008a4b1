/*
 * Holds a saved report definition with its per-user access rights, filter settings and type.
 * MemorizedReportDTO carries a list of MemorizedReportUserAccessDTO and one ReportFiltersDTO, each
 * repeating ReportId to point back at its report; every class except ReportTypeDTO keeps created
 * and modified user ids and dates.
 */
using System;
using System.Collections.Generic;

namespace GalraNo.AuditReportTool.Model.MemorizedReport
{
    /// <summary>
    /// MemorizedReport DTO class holds MemorizedReport properties
    /// </summary>
    public class MemorizedReportDTO
    {
        public Guid ReportId { get; set; }
        public string PracticeId { get; set; }
        public string Description { get; set; }
        public string Version { get; set; }
        public bool IsDeleted { get; set; }
        /// <summary>
        /// ReportTypeId and the ReportType text mirror ReportTypeDTO's id and description, held
        /// here directly rather than as an object.
        /// </summary>
        public Guid ReportTypeId { get; set; }
        public string ReportType { get; set; }

        public List<MemorizedReportUserAccessDTO> UserAccess { get; set; }
        public ReportFiltersDTO Filter { get; set; }

        public int CreatedBy { get; set; }
        public DateTime CreatedDate { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifiedDate { get; set; }
        /// <summary>
        /// Only the last-run pair is nullable, so a report can exist with no run recorded.
        /// </summary>
        public int? LastRunBy { get; set; }
        public DateTime? LastRunOn { get; set; }
    }

    /// <summary>
    /// MemorizedReportUserAccess DTO class holds MemorizedReportUserAccess properties
    /// </summary>
    public class MemorizedReportUserAccessDTO
    {
        /// <summary>
        /// Id is a long distinct from ReportId; the three Allow flags are independent booleans.
        /// </summary>
        public long Id { get; set; }
        public int UserId { get; set; }
        public string LoginId { get; set; }
        public Guid ReportId { get; set; }
        public bool AllowToRun { get; set; }
        public bool AllowToModified { get; set; }
        public bool AllowToSave { get; set; }
        public int CreatedBy { get; set; }
        public DateTime CreatedDate { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifiedDate { get; set; }
    }

    /// <summary>
    /// ReportFilters DTO class holds ReportFilters properties
    /// </summary>
    public class ReportFiltersDTO
    {
        public long Id { get; set; }
        public Guid ReportId { get; set; }
        /// <summary>
        /// Each Selected field keeps its ids in one string rather than a list.
        /// </summary>
        public string SelectedEnterpriseIds { get; set; }
        public string SelectedPracticeIds { get; set; }
        public string SelectedUserIds { get; set; }
        public string SelectedPersonIds { get; set; }
        public string SelectedEncounterIds { get; set; }
        public string SelectedActions { get; set; }
        /// <summary>
        /// Both filter dates are non-nullable, so every saved filter has a start and a stop bound.
        /// </summary>
        public DateTime FilterStartDate { get; set; }
        public DateTime FilterStopDate { get; set; }
        public int ResultLimit { get; set; }
        public int CreatedBy { get; set; }
        public DateTime CreatedDate { get; set; }
        public int ModifiedBy { get; set; }
        public DateTime ModifiedDate { get; set; }
    }

    /// <summary>
    /// ReportType DTO class holds ReportType properties
    /// </summary>
    public class ReportTypeDTO
    {
        public Guid ReportTypeId { get; set; }
        public string Description { get; set; }
    }
}
