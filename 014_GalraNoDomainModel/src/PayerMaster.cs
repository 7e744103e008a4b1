/*
 * Maps rows of payer_mstr: a payer keyed by a caller-assigned Guid, with name, postal address and
 * a string delete flag.
 */
using System;
using GalraNo.DomainModel;
using NPoco;
using PetaPoco;

namespace GalraNo.DomainModel
{
    [TableName("payer_mstr")]
    [PrimaryKey("payer_id", AutoIncrement = false)]
    public class PayerMaster : BaseAudit
    {
        [Column("payer_id")]
        public Guid PayerId { get; set; }
        [Column("payer_name")]
        public string Name { get; set; }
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
        /// This is nullable, unlike PayerId, so a payer row without a country loads as null rather
        /// than Guid.Empty.
        /// </summary>
        [Column("country_id")]
        public Guid? CountryId { get; set; }
        [Column("delete_ind")]
        public string DeleteInd { get; set; }
    }
   
}
