/*
 * Holds one location row keyed by a Guid: name, two address lines, city, state and zip, optional
 * def_lab_id, def_rad_id and def_registry_id, and string indicator flags, including the delete_ind
 * behind IDeleteIndicator.
 */
using System;
using GalraNo.AuditReportTool.Model.Interfaces;

namespace GalraNo.AuditReportTool.Model.Dto
{
    public class LocationMasterDto : IDeleteIndicator
    {
        public Guid location_id { get; set; }
        public string location_name { get; set; }
        public string address_line_1 { get; set; }
        public string address_line_2 { get; set; }
        public string city { get; set; }
        public string state { get; set; }
        public string zip { get; set; }
        public int? def_lab_id { get; set; }
        public int? def_rad_id { get; set; }
        public int? def_registry_id { get; set; }
        public string delete_ind { get; set; }
        public string facility_location_ind { get; set; }
        public string hcfa_box32_ind { get; set; }
        public string location_schedulable_ind { get; set; }
    }
}
