/*
 * Holds one row of a person lookup result: identity, contact, address and identifier fields, plus
 * the enterprise and practice the row belongs to. It implements no interface and has no behaviour.
 */
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Class for AuditReportTool Data Transfer Object (DTO) Model: PersonLookupDto
    /// This class is used for encapsulating the response from the backend for the Patient lookup data, including the MRN and other IDs.
    /// </summary>
    public class PersonLookupDto
    {
        public Guid person_id { get; set; }
        /// <summary>
        /// patient_person_id is nullable, unlike person_id, so a row can exist without it.
        /// </summary>
        public Guid? patient_person_id { get; set; }
        public string enterprise_id { get; set; }
        public string practice_id { get; set; }
        public string first_name { get; set; }
        public string last_name { get; set; }
        public string middle_name { get; set; }
        public string nickname { get; set; }
        public string prior_last_name { get; set; }
        public string address_line_1 { get; set; }
        public string address_line_2 { get; set; }
        public string city { get; set; }
        public string state { get; set; }
        public string zip { get; set; }
        public string country { get; set; }
        public string home_phone { get; set; }
        public string day_phone { get; set; }
        public string alt_phone { get; set; }
        public string sec_home_phone { get; set; }
        public string cell_phone { get; set; }
        public string date_of_birth { get; set; }
        public string sex { get; set; }
        public string current_gender { get; set; }
        public string ssn { get; set; }
        public string expired_ind { get; set; }
        /// <summary>
        /// person_nbr, other_id_number, med_rec_nbr and external_id are separate string
        /// identifiers; nothing here links or checks them against each other.
        /// </summary>
        public string person_nbr { get; set; }
        public string other_id_number { get; set; }
        public string med_rec_nbr { get; set; }
        /// <summary>
        /// privacy_level is nullable, so null means no level was supplied, which is different from
        /// level 0.
        /// </summary>
        public int? privacy_level { get; set; }
        /// <summary>
        /// incl_ind and excl_ind are independent strings; the class does not stop both being set at
        /// once.
        /// </summary>
        public string incl_ind { get; set; }
        public string excl_ind { get; set; }
        public string enterprise_chart_ind { get; set; }
        public string external_id { get; set; }
        public int? external_system_id { get; set; }
        public Guid? person_association_xref_person_id { get; set; }
        public short? enrollment_status { get; set; }
        public Guid? nx_practice_id { get; set; }
        /// <summary>
        /// canAddToInclusion is the only bool here and is a plain auto-property, so it is not
        /// derived from incl_ind or excl_ind and holds only what the filling code assigns.
        /// </summary>
        public bool canAddToInclusion { get; set; }
    }
}
