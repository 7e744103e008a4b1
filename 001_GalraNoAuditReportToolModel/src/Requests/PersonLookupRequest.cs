/*
 * Holds the criteria for a person search: name parts, address, sex and gender, birth date, an
 * external id with a nullable external system id, flags that narrow the result set, and a
 * QuickSearch selector with its free-text input. Nothing is validated or defaulted here, so unset
 * strings stay null and flags stay false.
 */
namespace GalraNo.AuditReportTool.Model.Requests
{
    using System;

    using GalraNo.AuditReportTool.Model.Person;

    public class PersonLookupRequest
    {
        public string Name { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string MiddleName { get; set; }
        public string PriorLastName { get; set; }
        public string AddressLine1 { get; set; }
        public string City { get; set; }
        public string Zip { get; set; }
        public string Sex { get; set; }
        public string CurrentGender { get; set; }
        public DateTime? DateOfBirth { get; set; }
        public string ExternalId { get; set; }
        public int? ExternalSystemId { get; set; }
        public bool ExcludeExpired { get; set; }
        public bool IsNextMdEnabled { get; set; }
        public bool SearchPatientsOnly { get; set; }
        public QuickSearch QuickSearchId { get; set; }
        public string QuickSearchInput { get; set; }
    }
}
