/*
 * Holds one procedure row for an audit report: the service item and date, location and provider,
 * up to four modifiers, up to twelve diagnosis codes, place of service, units, amount, notes and a
 * timestamp. The repeated codes are flat numbered properties, not arrays, so each slot has its own
 * JSON key and its own MaxLength.
 */
using Newtonsoft.Json;
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class AuditProcedureDetail
    {
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        [DataMember]
        [JsonProperty("serviceItemDesc")]
        [MaxLength(80)]
        public string ServiceItemDesc { get; set; }

        [DataMember]
        [JsonProperty("serviceDate")]
        public DateTime? ServiceDate { get; set; }

        [DataMember]
        [JsonProperty("locationName")]
        [MaxLength(40)]
        public string LocationName { get; set; }

        [DataMember]
        [JsonProperty("providerFirstName")]
        [MaxLength(25)]
        public string ProviderFirstName { get; set; }

        [DataMember]
        [JsonProperty("providerLastName")]
        [MaxLength(25)]
        public string ProviderLastName { get; set; }

        /// <summary>
        /// There are four fixed modifier slots of two characters each, and each stays null unless
        /// set. Adding a fifth slot means adding ModifierId5 with its own JSON name "modifierId5".
        /// </summary>
        [DataMember]
        [JsonProperty("modifierId1")]
        [MaxLength(2)]
        public string ModifierId1 { get; set; }

        [DataMember]
        [JsonProperty("modifierId2")]
        [MaxLength(2)]
        public string ModifierId2 { get; set; }

        [DataMember]
        [JsonProperty("modifierId3")]
        [MaxLength(2)]
        public string ModifierId3 { get; set; }

        [DataMember]
        [JsonProperty("modifierId4")]
        [MaxLength(2)]
        public string ModifierId4 { get; set; }

        /// <summary>
        /// There are twelve fixed slots, diagnosisCodeId1 to diagnosisCodeId12, each up to ten
        /// characters. This is the same cap as DiagnosisCodeId in the diagnosis detail, so a code
        /// fits in either class.
        /// </summary>
        [DataMember]
        [JsonProperty("diagnosisCodeId1")]
        [MaxLength(10)]
        public string DiagnosisCodeId1 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId2")]
        [MaxLength(10)]
        public string DiagnosisCodeId2 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId3")]
        [MaxLength(10)]
        public string DiagnosisCodeId3 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId4")]
        [MaxLength(10)]
        public string DiagnosisCodeId4 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId5")]
        [MaxLength(10)]
        public string DiagnosisCodeId5 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId6")]
        [MaxLength(10)]
        public string DiagnosisCodeId6 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId7")]
        [MaxLength(10)]
        public string DiagnosisCodeId7 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId8")]
        [MaxLength(10)]
        public string DiagnosisCodeId8 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId9")]
        [MaxLength(10)]
        public string DiagnosisCodeId9 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId10")]
        [MaxLength(10)]
        public string DiagnosisCodeId10 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId11")]
        [MaxLength(10)]
        public string DiagnosisCodeId11 { get; set; }

        [DataMember]
        [JsonProperty("diagnosisCodeId12")]
        [MaxLength(10)]
        public string DiagnosisCodeId12 { get; set; }

        /// <summary>
        /// Two characters at most, the same width as a modifier slot.
        /// </summary>
        [DataMember]
        [JsonProperty("placeOfService")]
        [MaxLength(2)]
        public string PlaceOfService { get; set; }

        /// <summary>
        /// Units and Amount are nullable decimals, so the JSON can carry null for either. Being
        /// decimal, they keep a value such as 12.50 exact instead of approximating it as a double
        /// would.
        /// </summary>
        [DataMember]
        [JsonProperty("units")]
        public decimal? Units { get; set; }

        [DataMember]
        [JsonProperty("amount")]
        public decimal? Amount { get; set; }

        /// <summary>
        /// Notes are capped at 255 characters here, while the diagnosis detail puts no MaxLength on
        /// its notes.
        /// </summary>
        [DataMember]
        [JsonProperty("notes")]
        [MaxLength(255)]
        public string Notes { get; set; }

        /// <summary>
        /// This is nullable, as is ServiceDate, so each may be absent on its own.
        /// </summary>
        [DataMember]
        [JsonProperty("timestamp")]
        public DateTime? Timestamp { get; set; }
    }
}
