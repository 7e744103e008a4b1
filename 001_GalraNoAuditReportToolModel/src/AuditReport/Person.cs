/*
 * Models a person's demographics: names, address, phone, birth date, sex and gender, identifying
 * numbers and chart flags. Data annotations mark Id as the key and cap string lengths, and
 * camelCase JSON keys bind each field. The two obsolete object properties at the end are left out
 * of JSON output when null.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.Runtime.Serialization;
using Newtonsoft.Json;

namespace GalraNo.AuditReportTool.Model.AuditReport
{
    [DataContract]
    public class Person
    {
        /// <summary>
        /// [Key] and the MaxLength values below are metadata for validators and mappers. Assigning
        /// a longer string does not fail or truncate it.
        /// </summary>
        [DataMember]
        [JsonProperty("id")]
        [Key]
        public Guid Id { get; set; }

        [DataMember]
        [JsonProperty("firstName")]
        [MaxLength(60)]
        public string FirstName { get; set; }

        [DataMember]
        [JsonProperty("lastName")]
        [MaxLength(60)]
        public string LastName { get; set; }

        [DataMember]
        [JsonProperty("middleName")]
        [MaxLength(25)]
        public string MiddleName { get; set; }

        [DataMember]
        [JsonProperty("nickname")]
        [MaxLength(60)]
        public string Nickname { get; set; }

        [DataMember]
        [JsonProperty("addressLine1")]
        [MaxLength(55)]
        public string AddressLine1 { get; set; }

        [DataMember]
        [JsonProperty("addressLine2")]
        [MaxLength(55)]
        public string AddressLine2 { get; set; }

        [DataMember]
        [JsonProperty("city")]
        [MaxLength(35)]
        public string City { get; set; }

        /// <summary>
        /// State allows three characters and Zip allows nine, so a ZIP+4 code such as 12345-6789
        /// (ten characters) fits only without its hyphen.
        /// </summary>
        [DataMember]
        [JsonProperty("state")]
        [MaxLength(3)]
        public string State { get; set; }

        [DataMember]
        [JsonProperty("zip")]
        [MaxLength(9)]
        public string Zip { get; set; }

        [DataMember]
        [JsonProperty("country")]
        [MaxLength(100)]
        public string Country { get; set; }

        /// <summary>
        /// HomePhone allows ten characters and SocialSecurityNumber nine, so both hold bare digits
        /// only, with no dashes, spaces or parentheses.
        /// </summary>
        [DataMember]
        [JsonProperty("homePhone")]
        [MaxLength(10)]
        public string HomePhone { get; set; }

        [DataMember]
        [JsonProperty("dateOfBirth")]
        public DateTime? DateOfBirth { get; set; }

        /// <summary>
        /// Sex holds at most one character. CurrentGender is a separate field of up to 25.
        /// </summary>
        [DataMember]
        [JsonProperty("sex")]
        [MaxLength(1)]
        public string Sex { get; set; }

        [DataMember]
        [JsonProperty("currentGender")]
        [MaxLength(25)]
        public string CurrentGender { get; set; }

        [DataMember]
        [JsonProperty("socialSecurityNumber")]
        [MaxLength(9)]
        public string SocialSecurityNumber { get; set; }

        [DataMember]
        [JsonProperty("personNumber")]
        [MaxLength(12)]
        public string PersonNumber { get; set; }

        [DataMember]
        [JsonProperty("medicalRecordNumber")]
        [MaxLength(12)]
        public string MedicalRecordNumber { get; set; }

        [DataMember]
        [JsonProperty("otherIdNumber")]
        [MaxLength(15)]
        public string OtherIdNumber { get; set; }

        /// <summary>
        /// Nullable, unlike IsPatient and CanAddToInclusionList, so missing or null input stays
        /// distinct from false.
        /// </summary>
        [DataMember]
        [JsonProperty("isEnterpriseChart")]
        public bool? IsEnterpriseChart { get; set; }

        [DataMember]
        [JsonProperty("isPatient")]
        public bool IsPatient { get; set; }

        [DataMember]
        [JsonProperty("canAddToInclusionList")]
        public bool CanAddToInclusionList { get; set; }

        /// <summary>
        /// Using this obsolete property raises compiler warnings, and without DataMember the
        /// data-contract serializer skips it.
        /// </summary>
        [JsonProperty("demographics", NullValueHandling = NullValueHandling.Ignore)]
        [Obsolete]
        public object Demographics { get; set; }

        [JsonProperty("chart", NullValueHandling = NullValueHandling.Ignore)]
        [Obsolete]
        public object Chart { get; set; }
    }
}
