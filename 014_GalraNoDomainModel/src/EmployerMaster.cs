/*
 * Maps employer_mstr rows keyed by a Guid, with audit fields from BaseAudit. Each row holds a
 * primary address and contact plus a parallel secondary set under sec_ prefixed columns.
 */
using System;
using NPoco;

namespace GalraNo.DomainModel
{
    /// <summary>
    /// AutoIncrement = false means NPoco inserts EmployerId as given, so callers assign the Guid
    /// before insert.
    /// </summary>
    [TableName("employer_mstr")]
    [PrimaryKey("employer_id", AutoIncrement = false)]
    public class EmployerMaster : BaseAudit
    {
        [Column("employer_id")]
        public Guid EmployerId { get; set; }

        [Column("name")]
        public string Name { get; set; }

        [Column("phone")]
        public string Phone { get; set; }

        [Column("phone_ext")]
        public string PhoneExt { get; set; }

        [Column("fax")]
        public string Fax { get; set; }

        [Column("email_address")]
        public string EmailAddress { get; set; }

        [Column("address_line_1")]
        public string AddressLine1 { get; set; }

        [Column("address_line_2")]
        public string AddressLine2 { get; set; }

        [Column("city")]
        public string City { get; set; }

        [Column("state")]
        public string State { get; set; }

        /// <summary>
        /// Zip is kept as text, so leading zeros and any extended format pass through unchanged.
        /// </summary>
        [Column("zip")]
        public string ZipCode { get; set; }

        /// <summary>
        /// County and country are nullable Guid references; null means no reference is stored.
        /// </summary>
        [Column("county_id")]
        public Guid? CountyId { get; set; }

        [Column("country_id")]
        public Guid? CountryId { get; set; }

        /// <summary>
        /// The contact name is split into last, first and middle columns with no combined form.
        /// </summary>
        [Column("contact_last_name")]
        public string ContactLastName { get; set; }
        [Column("contact_first_name")]
        public string ContactFirstName { get; set; }

        [Column("contact_middle_name")]
        public string ContactMiddleName { get; set; }

        [Column("contact_phone")]
        public string ContactPhone { get; set; }

        [Column("contact_phone_ext")]
        public string ContactPhoneExt { get; set; }

        /// <summary>
        /// The secondary contact and address mirror the primary ones column for column. The sec_
        /// prefix, not the property name, picks the database column.
        /// </summary>
        [Column("sec_con_last_name")]
        public string SecondaryContactLastName { get; set; }

        /// <summary>
        /// The column here is sec_cont_first_name, unlike the sec_con_ prefix of its neighbours.
        /// Renaming the property leaves the mapping alone, since the attribute string decides it.
        /// </summary>
        [Column("sec_cont_first_name")]
        public string SecondaryContactFirstName { get; set; }

        [Column("sec_con_middle_name")]
        public string SecondaryContactMiddleName { get; set; }

        [Column("sec_con_phone")]
        public string SecondaryContactPhone { get; set; }
        
        [Column("sec_con_phone_ext")]
        public string SecondaryContactPhoneExt { get; set; }

        [Column("sec_address_line_1")]
        public string SecondaryAddressLine1 { get; set; }

        [Column("sec_address_line_2")]
        public string SecondaryAddressLine2 { get; set; }

        [Column("sec_city")]
        public string SecondaryCity { get; set; }

        [Column("sec_state")]
        public string SecondaryState { get; set; }

        [Column("sec_zip")]
        public string SecondaryZipCode { get; set; }

        [Column("sec_county_id")]
        public Guid? SecondaryCountyId { get; set; }

        [Column("sec_country_id")]
        public Guid? SecondaryCountryId { get; set; }

        [Column("type_of_business")]
        public string TypeOfBusiness { get; set; }

        [Column("external_id")]
        public string ExternalId { get; set; }

        [Column("note")]
        public string Note { get; set; }

        /// <summary>
        /// Deletion state is a string flag column, and this class does not filter on it.
        /// </summary>
        [Column("delete_ind")]
        public string DeleteIndicator { get; set; }
    }
}
