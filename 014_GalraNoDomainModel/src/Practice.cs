/*
 * Maps one practice row through NPoco and extends BaseAudit. Besides names and tax and provider
 * numbers, it holds two parallel address blocks: the practice's own address, and a remit address
 * that repeats the street, city, state, zip, county and country layout under remit_ columns.
 */
using NPoco;
using GalraNo.DomainModel.BaseClasses;
using System;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// AutoIncrement is false, so the caller must set PracticeId before an insert. NPoco writes
    /// that value as given and does not read a generated key back.
    /// </summary>
    [TableName("practice")]
    [PrimaryKey("practice_id", AutoIncrement = false)]
    public class Practice : BaseAudit
    {
        [Column("enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column("practice_id")]
        public string PracticeId { get; set; }

        [Column("practice_name")]
        public string PracticeName { get; set; }

        [Column("address_line_1")]
        public string AddressLine1 { get; set; }

        [Column("address_line_2")]
        public string AddressLine2 { get; set; }
        
        [Column("city")]
        public string City { get; set; }

        [Column("state")]
        public string State { get; set; }

        [Column("zip")]
        public string ZipCode { get; set; }

        /// <summary>
        /// Country and county are nullable Guids, so an address may leave either one unset, unlike
        /// the plain string address fields.
        /// </summary>
        [Column("country_id")]
        public Guid? CountryId { get; set; }

        [Column("county_id")]
        public Guid? CountyId { get; set; }

        [Column("phone")]
        public string Phone { get; set; }

        [Column("dme_provider_nbr")]
        public string DmeProviderNumber { get; set; }

        [Column("tax_id_nbr")]
        public string TaxIdNumber { get; set; }

        [Column("esend_sender_nbr")]
        public string ESendSenderNumber { get; set; }

        [Column("lock_interval")]
        public int? LockInterval { get; set; }

        [Column("note")]
        public string Note { get; set; }

        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }

        [Column("claim_practice_id")]
        public string ClaimPracticeId { get; set; }

        [Column("fax")]
        public string Fax { get; set; }

        [Column("dme_national_provider_id")]
        public string DmeNationalProviderId { get; set; }

        /// <summary>
        /// added new column to hold Remit address
        /// 3/27/2018 added for submited by we needed remit address as well as practice address as part of the submitted by fields 
        /// </summary>
        [Column("remit_address_line_1")]
        public string RemitAddressLine1 { get; set; }

        /// <summary>
        /// The remit block continues here. RemitCountyId and RemitCountryId below are nullable
        /// Guids like CountyId and CountryId, so the two blocks can be copied field for field.
        /// </summary>
        [Column("remit_address_line_2")]
        public string RemitAddressLine2 { get; set; }

        [Column("remit_city")]
        public string RemityCity { get; set; }

        [Column("remit_state")]
        public string RemitState { get; set; }

        [Column("remit_zip")]
        public string RemitZipCode { get; set; }

        [Column("remit_county_id")]
        public Guid? RemitCountyId { get; set; }

        [Column("remit_country_id")]
        public Guid? RemitCountryId { get; set; }
    }
}
