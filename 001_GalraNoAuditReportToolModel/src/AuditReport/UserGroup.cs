using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    /// <summary>
    /// UserGroup is a data contract; the obsolete Practice and Enterprise members have no
    /// DataMember and are skipped by contract serialization. Here PracticeId is limited to 4
    /// characters, while User.PracticeId allows 5, so the same value can pass validation on one
    /// model and fail on the other. The restriction flags are serialized with PascalCase names,
    /// unlike the camelCase names of the other members, so clients must match those names exactly.
    /// </summary>
    [DataContract]
	public class UserGroup
	{
		/// <summary>
		/// Gets or sets the practice.
		/// </summary>
		/// <value>
		/// The practice.
		/// </value>
		[Obsolete]
		[JsonProperty("practice", NullValueHandling = NullValueHandling.Ignore)]
		public object Practice { get; set; }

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
		public int Id { get; set; }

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
		/// Gets or sets the practice identifier.
		/// </summary>
		/// <value>
		/// The practice identifier.
		/// </value>
		[DataMember]
		[JsonProperty("practiceId")]
		[MaxLength(4)]
		public string PracticeId { get; set; }

		/// <summary>
		/// Gets or sets the name.
		/// </summary>
		/// <value>
		/// The name.
		/// </value>
		[DataMember]
		[JsonProperty("name")]
		[MaxLength(32)]
		public string Name { get; set; }

		/// <summary>
		/// Gets or sets the description.
		/// </summary>
		/// <value>
		/// The description.
		/// </value>
		[DataMember]
		[JsonProperty("description")]
		[MaxLength(80)]
		public string Description { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether this instance is market restricted.
		/// </summary>
		/// <value>
		///   <c>true</c> if this instance is market restricted; otherwise, <c>false</c>.
		/// </value>
		[DataMember]
		[JsonProperty("IsMarketRestricted")]
		public bool IsMarketRestricted { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether this instance is location restricted.
		/// </summary>
		/// <value>
		///   <c>true</c> if this instance is location restricted; otherwise, <c>false</c>.
		/// </value>
		[DataMember]
		[JsonProperty("IsLocationRestricted")]
		public bool IsLocationRestricted { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether this instance is practice restricted.
		/// </summary>
		/// <value>
		///   <c>true</c> if this instance is practice restricted; otherwise, <c>false</c>.
		/// </value>
		[DataMember]
		[JsonProperty("IsPracticeRestricted")]
		public bool IsPracticeRestricted { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether this instance is employer restricted.
		/// </summary>
		/// <value>
		///   <c>true</c> if this instance is employer restricted; otherwise, <c>false</c>.
		/// </value>
		[DataMember]
		[JsonProperty("IsEmployerRestricted")]
		public bool IsEmployerRestricted { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether this instance is payer restricted.
		/// </summary>
		/// <value>
		///   <c>true</c> if this instance is payer restricted; otherwise, <c>false</c>.
		/// </value>
		[DataMember]
		[JsonProperty("IsPayerRestricted")]
		public bool IsPayerRestricted { get; set; }

		/// <summary>
		/// Gets or sets a value indicating whether this instance is diagnosis restricted.
		/// </summary>
		/// <value>
		///   <c>true</c> if this instance is diagnosis restricted; otherwise, <c>false</c>.
		/// </value>
		[DataMember]
		[JsonProperty("IsDiagnosisRestricted")]
		public bool IsDiagnosisRestricted { get; set; }
	}
}
