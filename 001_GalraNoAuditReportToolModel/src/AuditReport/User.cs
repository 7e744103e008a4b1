using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    /// <summary>
    /// User is a data contract; the obsolete object members are left out of contract serialization.
    /// Json.NET omits them only while they are null, because NullValueHandling.Ignore is set on
    /// each.
    /// </summary>
    [DataContract]
	public class User
	{
		/// <summary>
		/// Gets or sets the user-groups.
		/// </summary>
		/// <value>
		/// The user-groups.
		/// </value>
		[Obsolete]
		[JsonProperty("user-groups", NullValueHandling = NullValueHandling.Ignore)]
		public object UserGroups { get; set; }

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
		[Key]
		public int Id { get; set; }

		/// <summary>
		/// Gets or sets the first name.
		/// </summary>
		/// <value>
		/// The first name.
		/// </value>
		[DataMember]
		[JsonProperty("firstName")]
		[MaxLength(13)]
		public string FirstName { get; set; }

		/// <summary>
		/// Gets or sets the last name.
		/// </summary>
		/// <value>
		/// The last name.
		/// </value>
		[DataMember]
		[JsonProperty("lastName")]
		[MaxLength(18)]
		public string LastName { get; set; }

		/// <summary>
		/// Gets or sets the mi.
		/// </summary>
		/// <value>
		/// The mi.
		/// </value>
		[DataMember]
		[JsonProperty("mi")]
		[MaxLength(1)]
		public string Mi { get; set; }

		/// <summary>
		/// Gets or sets the employee number.
		/// </summary>
		/// <value>
		/// The employee number.
		/// </value>
		[DataMember]
		[JsonProperty("employeeNum")]
		[MaxLength(12)]
		public string EmployeeNum { get; set; }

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
		[MaxLength(5)]
		public string PracticeId { get; set; }

		/// <summary>
		/// Gets or sets the login identifier.
		/// </summary>
		/// <value>
		/// The login identifier.
		/// </value>
		[DataMember]
		[JsonProperty("loginId")]
		[MaxLength(20)]
		public string LoginId { get; set; }

		/// <summary>
		/// Gets or sets the is deleted.
		/// </summary>
		/// <value>
		/// The is deleted.
		/// </value>
		[DataMember]
		[JsonProperty("isDeleted")]
		public bool IsDeleted { get; set; }
	}
}
