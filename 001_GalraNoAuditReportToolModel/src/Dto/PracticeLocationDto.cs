/*
 * One location of a practice, keyed by the practice_id string and the location_id Guid, with
 * delete, facility and hcfa_box32 indicator strings.
 */
using GalraNo.AuditReportTool.Model.Interfaces;
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class PracticeLocationDto : IDeleteIndicator, IPractice
    {
        public string practice_id { get; set; }
        public Guid location_id { get; set; }
        public string location_name { get; set; }
        public string delete_ind { get; set; }
        public string facility_location_ind { get; set; }
        public string hcfa_box32_ind { get; set; }
        /// <summary>
        /// Default ids are nullable, so null means none set for this location.
        /// </summary>
        public int? def_lab_id { get; set; }
        public int? def_rad_id { get; set; }
        public int? def_registry_id { get; set; }
    }
}
