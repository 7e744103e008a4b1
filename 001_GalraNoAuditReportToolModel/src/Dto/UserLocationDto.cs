/*
 * Links one user_id to one practice location and carries that location's name, address, phone,
 * delete indicator and schedulable flag.
 */
using GalraNo.AuditReportTool.Model.Interfaces;
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Class for mapping UserLocationDto's attributes to Mdel UserLocation's attributes.
    /// </summary>
    public class UserLocationDto : IDeleteIndicator, IPractice
    {
        /// <summary>
        /// The user_id and location_id pair identifies the link. The class does not enforce
        /// uniqueness, so the same pair can appear in more than one instance.
        /// </summary>
        public int user_id { get; set; }
        public string practice_id { get; set; }
        public Guid location_id { get; set; }
        public string location_name { get; set; }
        public string address_line_1 { get; set; }
        public string address_line_2 { get; set; }
        public string city { get; set; }
        public string state { get; set; }
        public string zip { get; set; }
        /// <summary>
        /// phone and the address fields describe the location, not the user.
        /// </summary>
        public string phone { get; set; }
        public string delete_ind { get; set; }
        public string location_schedulable_ind { get; set; }
    }
}
