using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using GalraNo.AuditReportTool.Model.Interfaces;
namespace GalraNo.AuditReportTool.Model.AuditReport
{
    /// <summary>
    /// Practice is a data contract, so only members marked DataMember are serialized by
    /// DataContractSerializer. The obsolete Enterprise and the snake_case members have no
    /// DataMember and are left out there. Json.NET still writes the snake_case members under their
    /// own names because they carry no JsonIgnore. The MaxLength values are checked only where
    /// DataAnnotations validation is run.
    /// </summary>
    [DataContract]
	public class Practice : IDeleteIndicator, IUser, IEnterprise, IPractice
	{

		/// <summary>
		/// Gets or sets the enterprise.
		/// </summary>
		/// <value>
		/// The enterprise.
		/// </value>
		[Obsolete]
		[JsonProperty("enterprise", NullValueHandling = NullValueHandling.Ignore)]
		public object Enterprise { get; set; }

		/// <summary>
		/// Gets or sets the id.
		/// </summary>
		/// <value>
		/// The id.
		/// </value>
		[DataMember]
		[JsonProperty("id")]
		[MaxLength(4)]
		[Key]
		public string Id { get; set; }

		/// <summary>
		/// Gets or sets the enterprise identifier.
		/// </summary>
		/// <value>
		/// The enterprise identifier.
		/// </value>
		[DataMember]
		[JsonProperty("enterpriseId")]
		[MaxLength(5)]
		public string EnterpriseId { get; set; }

		/// <summary>
		/// Gets or sets the name.
		/// </summary>
		/// <value>
		/// The name.
		/// </value>
		[DataMember]
		[JsonProperty("name")]
		[MaxLength(40)]
		public string Name { get; set; }

		/// <summary>
		/// Gets or sets the is deleted.
		/// </summary>
		/// <value>
		/// The is deleted.
		/// </value>
		[DataMember]
		[JsonProperty("isDeleted")]
		public bool IsDeleted { get; set; }

		/// <summary>
		/// Gets or sets the default lab identifier.
		/// </summary>
		/// <value>
		/// The default lab identifier.
		/// </value>
		[DataMember]
		[JsonProperty("defaultLabId")]
		public int? DefaultLabId { get; set; }

		/// <summary>
		/// Gets or sets the default radiology identifier.
		/// </summary>
		/// <value>
		/// The default radiology identifier.
		/// </value>
		[DataMember]
		[JsonProperty("defaultRadiologyId")]
		public int? DefaultRadiologyId { get; set; }

		/// <summary>
		/// Gets or sets the default registry identifier.
		/// </summary>
		/// <value>
		/// The default registry identifier.
		/// </value>
		[DataMember]
		[JsonProperty("defaultRegistryId")]
		public int? DefaultRegistryId { get; set; }

		/// <summary>
		/// Gets or sets the national provider identifier.
		/// </summary>
		/// <value>
		/// The national provider identifier.
		/// </value>
		[DataMember]
		[JsonProperty("nationalProviderId")]
		[MaxLength(10)]
		public string NationalProviderId { get; set; }

		/// <summary>
		/// Gets or sets the phone.
		/// </summary>
		/// <value>
		/// The phone.
		/// </value>
		[DataMember]
		[JsonProperty("phone")]
		[MaxLength(10)]
		public string Phone { get; set; }

		/// <summary>
		/// Gets or sets the fax.
		/// </summary>
		/// <value>
		/// The fax.
		/// </value>
		[DataMember]
		[JsonProperty("fax")]
		[MaxLength(10)]
		public string Fax { get; set; }
		/// <summary>
		/// Gets or sets the address line1.
		/// </summary>
		/// <value>
		/// The address line1.
		/// </value>
		[DataMember]
		[JsonProperty("addressLine1")]
		[MaxLength(55)]
		public string AddressLine1 { get; set; }

		/// <summary>
		/// Gets or sets the address line2.
		/// </summary>
		/// <value>
		/// The address line2.
		/// </value>
		[DataMember]
		[JsonProperty("addressLine2")]
		[MaxLength(55)]
		public string AddressLine2 { get; set; }

		/// <summary>
		/// Gets or sets the city.
		/// </summary>
		/// <value>
		/// The city.
		/// </value>
		[DataMember]
		[JsonProperty("city")]
		[MaxLength(35)]
		public string City { get; set; }

		/// <summary>
		/// Gets or sets the state.
		/// </summary>
		/// <value>
		/// The state.
		/// </value>
		[DataMember]
		[JsonProperty("state")]
		[MaxLength(3)]
		public string State { get; set; }

		/// <summary>
		/// Gets or sets the zip.
		/// </summary>
		/// <value>
		/// The zip.
		/// </value>
		[DataMember]
		[JsonProperty("zip")]
		[MaxLength(9)]
		public string Zip { get; set; }

		/// <summary>
		/// Gets or sets the association association id.
		/// </summary>
		/// <value>
		/// The association association id.
		/// </value>
		[DataMember]
		[JsonProperty("associationId")]
		public int AssociationId { get; set; }

        /// <summary>
        /// The snake_case members duplicate Id, EnterpriseId, Name and IsDeleted under other names
        /// and types. Nothing here keeps the two sets in step, so a caller reading one set sees
        /// nothing written to the other.
        /// </summary>
        public string delete_ind { get; set; }

        public int user_id { get; set; }

        public string enterprise_id { get; set; }

        public string practice_id { get; set; }

        public string practice_name { get; set; }

    }
}
