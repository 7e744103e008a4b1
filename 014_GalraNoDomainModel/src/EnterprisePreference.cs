/*
 * Maps one row of the enterprise_prefs table onto properties by column name. Each row belongs to
 * one enterprise and is keyed on the enterprise id string, which callers supply because the key is
 * not auto-incremented. Nearly every column is held as a raw string, including the numbered slots
 * and the indicator flags. Only the UDS display flag also gets a bool view over its stored string.
 */
using NPoco;
using PetaPoco;
namespace  GalraNo.DomainModel
{
    [TableName("enterprise_prefs")]
    [PrimaryKey("enterprise_id", AutoIncrement = false)]
    public class EnterprisePreference
    {
        /// <summary>
        /// This is the primary key column. Because AutoIncrement is false, an insert uses whatever
        /// value is set here, so it has to be filled before saving.
        /// </summary>
        [Column("enterprise_id")]
        public string EnterpriseId { get; set; }

        [Column("location_subgrouping1")]
        public string LocationSubGroup1 { get; set; }

        [Column("location_subgrouping2")]
        public string LocationSubGroup2 { get; set; }

        [Column("payer_subgrouping1")]
        public string PayerSubGroup1 { get; set; }

        [Column("payer_subgrouping2")]
        public string PayerSubGroup2 { get; set; }

        [Column("provider_subgrouping1")]
        public string ProviderSubGroup1 { get; set; }

        [Column("provider_subgrouping2")]
        public string ProviderSubGroup2 { get; set; }

        /// <summary>
        /// There are eight numbered rvu slots, each a free string; nothing here gives the slots
        /// meaning or checks their content.
        /// </summary>
        [Column("rvu1")]
        public string Rvu1 { get; set; }

        [Column("rvu2")]
        public string Rvu2 { get; set; }

        [Column("rvu3")]
        public string Rvu3 { get; set; }

        [Column("rvu4")]
        public string Rvu4 { get; set; }

        [Column("rvu5")]
        public string Rvu5 { get; set; }

        [Column("rvu6")]
        public string Rvu6 { get; set; }

        [Column("rvu7")]
        public string Rvu7 { get; set; }

        [Column("rvu8")]
        public string Rvu8 { get; set; }

        /// <summary>
        /// Fourteen numbered ud_demo slots follow, and each property number matches its column
        /// suffix, so UdDemo10 reads ud_demo10.
        /// </summary>
        [Column("ud_demo1")]
        public string UdDemo1 { get; set; }

        [Column("ud_demo2")]
        public string UdDemo2 { get; set; }

        [Column("ud_demo3")]
        public string UdDemo3 { get; set; }

        [Column("ud_demo4")]
        public string UdDemo4 { get; set; }

        [Column("ud_demo5")]
        public string UdDemo5 { get; set; }

        [Column("ud_demo6")]
        public string UdDemo6 { get; set; }

        [Column("ud_demo7")]
        public string UdDemo7 { get; set; }

        [Column("ud_demo8")]
        public string UdDemo8 { get; set; }

        [Column("ud_demo9")]
        public string UdDemo9 { get; set; }

        [Column("ud_demo10")]
        public string UdDemo10 { get; set; }

        [Column("ud_demo11")]
        public string UdDemo11 { get; set; }

        [Column("ud_demo12")]
        public string UdDemo12 { get; set; }

        [Column("ud_demo13")]
        public string UdDemo13 { get; set; }

        [Column("ud_demo14")]
        public string UdDemo14 { get; set; }

        /// <summary>
        /// This is the stored flag text behind EntDisplayUDSField. Reading the bool form only
        /// compares it, so any value here survives a load and save untouched until the bool setter
        /// runs.
        /// </summary>
        [Column("uds_field_ind")]
        public string EntDisplayUDSFields { get; set; }

        /// <summary>
        /// This reads true only for exactly "Y"; "y", "N", null or empty all read false. Setting
        /// writes "Y" or "N", so after a set the column never holds null.
        /// </summary>
        public bool EntDisplayUDSField { get { return EntDisplayUDSFields =="Y" ? true : false; } set { EntDisplayUDSFields = value ? "Y": "N" ; } }

        [Column("defined_pricing1_name")]
        public string UdPricing1Name { get; set; }

        [Column("defined_pricing2_name")]
        public string UdPricing2Name { get; set; }

        /// <summary>
        /// There are ten numbered ud_vendor_match slots, mapped one to one like the demo slots
        /// above.
        /// </summary>
        [Column("ud_vendor_match1")]
        public string UdVendor1 { get; set; }

        [Column("ud_vendor_match2")]
        public string UdVendor2 { get; set; }

        [Column("ud_vendor_match3")]
        public string UdVendor3 { get; set; }

        [Column("ud_vendor_match4")]
        public string UdVendor4 { get; set; }

        [Column("ud_vendor_match5")]
        public string UdVendor5 { get; set; }

        [Column("ud_vendor_match6")]
        public string UdVendor6 { get; set; }

        [Column("ud_vendor_match7")]
        public string UdVendor7 { get; set; }

        [Column("ud_vendor_match8")]
        public string UdVendor8 { get; set; }

        [Column("ud_vendor_match9")]
        public string UdVendor9 { get; set; }

        [Column("ud_vendor_match10")]
        public string UdVendor10 { get; set; }

        [Column("self_pay_description")]
        public string SelfPayDesc { get; set; }

        /// <summary>
        /// These indicator columns are kept as plain strings with no bool wrapper, so callers
        /// compare the stored text themselves.
        /// </summary>
        [Column("practice_payers_ind")]
        public string EntPractPyrInd { get; set; }

        [Column("practice_providers_ind")]
        public string EntPractProviderInd { get; set; }

        [Column("trans_batch_category")]
        public string TransBatchCategory { get; set; }

        [Column("reason_code_subgrouping1")]
        public string ReasonCodeSubGroup1 { get; set; }

        [Column("reason_code_subgrouping2")]
        public string ReasonCodeSubGroup2 { get; set; }

        [Column("provider_credential_ind")]
        public string ProviderCredentialInd { get; set; }
    }
}
