/*
 * Flat record of a person's id, name, address, sex, date of birth, SSN, home phone, person number
 * and another identifier string.
 */
using System;

namespace GalraNo.AuditReportTool.Common
{
    public class PersonResultSort
    {
        public Guid PersonId { get; set; }
        public string Name { get; set; }
        public string Address { get; set; }
        public string SEX { get; set; }
        public DateTime DOB { get; set; }
        public string SSN { get; set; }
        public string HomePhone { get; set; }
        public long PersonNumber { get; set; }
        public string OtherID { get; set; }
    }
}
