/*
 * Flat record of one practice: its name, provider id, address, phone and fax, optional default
 * lab, radiology and registry ids, a delete indicator, and the association cross-reference it was
 * read with. It implements IDeleteIndicator, IUser, IEnterprise and IPractice, so one object can
 * be handed to code expecting any of those.
 */
using GalraNo.AuditReportTool.Model.Interfaces;
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Class for AuditReportTool Data Transfer Object (DTO) Model: PracticeDto
    /// This class is used for mapping database record to the Obects.
    /// </summary>
    public class PracticeDto : IDeleteIndicator, IUser, IEnterprise, IPractice
    {
        public string enterprise_id { get; set; }
        public string practice_id { get; set; }
        public string practice_name { get; set; }
        public string national_provider_id { get; set; }
        public string address_line_1 { get; set; }
        public string phone { get; set; }
        public string address_line_2 { get; set; }
        public string city { get; set; }
        public string state { get; set; }
        public string zip { get; set; }
        /// <summary>
        /// user_id is a non-nullable int, so it reads as 0 when never assigned.
        /// </summary>
        public int user_id { get; set; }
        public string fax { get; set; }
        public string delete_ind { get; set; }
        /// <summary>
        /// The three default ids are nullable ints; null means no default is set.
        /// </summary>
        public int? def_lab_id { get; set; }
        public int? def_rad_id { get; set; }
        public int? def_registry_id { get; set; }
        /// <summary>
        /// association_id and the two practice_assoc_xref_ audit fields carry cross-reference data
        /// in the same flat object. The timestamp is non-nullable, so it defaults to
        /// DateTime.MinValue if unset.
        /// </summary>
        public int association_id { get; set; }
        public int practice_assoc_xref_created_by { get; set; }
        public DateTime practice_assoc_xref_create_timestamp { get; set; }
    }
}
