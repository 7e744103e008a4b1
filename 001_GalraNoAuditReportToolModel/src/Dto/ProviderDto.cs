/*
 * Defines two provider records. ProviderSummaryDto carries identity, practice address and phone,
 * role indicators, and the first language, specialty, subgrouping and taxonomy values. ProviderDto
 * inherits all of that and adds contact, licence, tax, home address and fax details. Because of
 * the inheritance, a ProviderDto can be used anywhere a ProviderSummaryDto, IEnterprise, IPractice
 * or IDeleteIndicator is expected.
 */
using GalraNo.AuditReportTool.Model.Interfaces;
using System;

namespace GalraNo.AuditReportTool.Model.Dto
{
    /// <summary>
    /// Extends the summary with detail fields only; it declares no interfaces of its own and takes
    /// them from the base class.
    /// </summary>
    public class ProviderDto : ProviderSummaryDto
    {
        public string provider_fax { get; set; }
        public string ppm_require_supervisor_ind { get; set; }
        public string dea_nbr { get; set; }
        public string email_address { get; set; }
        public string other_lic_desc { get; set; }
        public string other_lic_id { get; set; }
        public string lic_nbr { get; set; }
        public string salutory_name { get; set; }
        public string note { get; set; }
        public string ssn { get; set; }
        public string hosp_affiliations { get; set; }
        public string mobile_phone { get; set; }
        /// <summary>
        /// The home_ address and phone fields are separate from the provider_ address in the base
        /// class; nothing copies one into the other.
        /// </summary>
        public string home_addr_line_1 { get; set; }
        public string home_addr_line_2 { get; set; }
        public string home_city { get; set; }
        public string home_state { get; set; }
        public string home_zip { get; set; }
        public string home_phone { get; set; }
        public string home_fax { get; set; }
        public string fax_extras { get; set; }
        public string default_tax_id { get; set; }
        public string enable_paq_ind { get; set; }
    }

    /// <summary>
    /// The base record, usable on its own where only summary columns are needed.
    /// </summary>
    public class ProviderSummaryDto : IEnterprise, IPractice, IDeleteIndicator
    {
        /// <summary>
        /// provider_id is required as a non-nullable Guid, while plx_provider_id and the other Guid
        /// lookups are nullable.
        /// </summary>
        public Guid provider_id { get; set; }
        public string enterprise_id { get; set; }
        public string practice_id { get; set; }
        public string first_name { get; set; }
        public string last_name { get; set; }
        public string middle_name { get; set; }
        public string description { get; set; }
        public string provider_address_line_1 { get; set; }
        public string provider_address_line_2 { get; set; }
        public string provider_city { get; set; }
        public string provider_state { get; set; }
        public string provider_zip { get; set; }
        public string provider_phone { get; set; }
        public string provider_phone_ext { get; set; }
        public string degree { get; set; }
        public string delete_ind { get; set; }
        public Guid? plx_provider_id { get; set; }
        public string provider_type_referring_ind { get; set; }
        public string attending_ind { get; set; }
        public string supervising_provider_ind { get; set; }
        /// <summary>
        /// Only the first slot of each numbered series (language1, specialty_code_1,
        /// provider_subgrouping1) is present on this class.
        /// </summary>
        public Guid? language1_id { get; set; }
        public string specialty_code_1 { get; set; }
        public Guid? provider_subgrouping1_id { get; set; }
        public string national_provider_id { get; set; }
        public Guid? taxonomy_id { get; set; }
    }
}
