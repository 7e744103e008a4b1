/*
 * Links an audit row to a template and to optional encounter, case, group, group encounter, popup
 * and sequence ids, plus a practice id of up to four characters.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
	[DataContract]
	public class AuditTemplateDetail
	{
		[DataMember]
		[JsonProperty("id")]
		[Key]
		public Guid Id { get; set; }

		/// <summary>
		/// A plain int, not nullable like the other references, so every row carries a template
		/// number.
		/// </summary>
		[DataMember]
		[JsonProperty("templateId")]
		public int TemplateId { get; set; }

		[DataMember]
		[JsonProperty("encounterId")]
		public Guid? EncounterId { get; set; }

		[DataMember]
		[JsonProperty("caseId")]
		public Guid? CaseId { get; set; }

		[DataMember]
		[JsonProperty("groupId")]
		public Guid? GroupId { get; set; }

		[DataMember]
		[JsonProperty("groupEncounterId")]
		public Guid? GroupEncounterId { get; set; }

		[DataMember]
		[JsonProperty("extendedPopupId")]
		public Guid? ExtendedPopupId { get; set; }

		[DataMember]
		[JsonProperty("sequenceId")]
		public Guid? SequenceId { get; set; }

		/// <summary>
		/// The only string reference in this class, stored as text of at most four characters
		/// instead of a Guid.
		/// </summary>
		[DataMember]
		[JsonProperty("practiceId")]
		[MaxLength(4)]
		public string PracticeId { get; set; }
	}
}
