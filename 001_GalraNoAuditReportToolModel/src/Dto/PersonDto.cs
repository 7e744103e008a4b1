using GalraNo.AuditReportTool.Model.Interfaces;
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Class for AuditReportTool Data Transfer Object (DTO) Model: PersonDto
    /// This class is used for mapping database record to the Obects.
    /// </summary>
    public class PersonDto : IPerson, IPersonNumber
    {
        /// <summary>
        /// Holds the small set of person fields used in lists and searches, and adds person_nbr
        /// through IPersonNumber.
        /// </summary>
        public Guid person_id { get; set; }
        public string last_name { get; set; }
        public string first_name { get; set; }
        public string middle_name { get; set; }
        public string date_of_birth { get; set; }
        public string sex { get; set; }
        public string email_address { get; set; }
        public string zip { get; set; }
        /// <summary>
        /// person_nbr is a string, so leading zeros and non-numeric values are kept as they are.
        /// </summary>
        public string person_nbr { get; set; }
    }
}
