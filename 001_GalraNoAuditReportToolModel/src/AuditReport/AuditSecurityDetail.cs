using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
	/// <summary>
	/// Security permission detail. Every field except the key is nullable or a string.
	/// </summary>
	[DataContract]
	public class AuditSecurityDetail
	{
		/// <summary>
		/// Audit Id
		/// </summary>
		[DataMember]
		[JsonProperty("id")]
		[Key]
		public Guid Id { get; set; }

		/// <summary>
		/// Nullable, so null means no position was given.
		/// </summary>
		[DataMember]
		[JsonProperty("permPos")]
		public int? PermPos { get; set; }

		/// <summary>
		/// Item Type
		/// </summary>
		[DataMember]
		[JsonProperty("itemType")]
		[MaxLength(1)]
		public string ItemType { get; set; }

		/// <summary>
		/// The group to inspect
		/// </summary>
		[DataMember]
		[JsonProperty("groupId")]
		public int? GroupId { get; set; }

		/// <summary>
		/// The type of group to inspect
		/// </summary>
		[DataMember]
		[JsonProperty("permissionType")]
		[MaxLength(10)]
		public string PermissionType { get; set; }

		/// <summary>
		/// Nullable, so null means not recorded, which is not the same as denied.
		/// </summary>
		[DataMember]
		[JsonProperty("isAllowed")]
		public bool? IsAllowed { get; set; }
	}
}
