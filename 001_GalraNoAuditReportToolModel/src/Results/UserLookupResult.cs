/*
 * Describes one user returned by a lookup, shaped for both DataContract and Newtonsoft
 * serialization with camelCase JSON names. EnterpriseIds and PracticeIds are string lists while
 * GroupIds holds integers, and IsDeleted travels with the record so callers can keep or skip
 * removed users.
 */
namespace GalraNo.AuditReportTool.Model.Results
{
    using System.Collections.Generic;
    using System.ComponentModel.DataAnnotations;
    using System.Runtime.Serialization;
    using System.Xml.Serialization;

    using Newtonsoft.Json;

    [DataContract]
    public class UserLookupResult
    {
        /// <summary>
        /// The MaxLength caps on the name, employee number and login fields (13, 18, 1, 12 and 20
        /// characters) take effect only when a validator reads the data annotations; the setters
        /// themselves accept longer strings.
        /// </summary>
        [DataMember]
        [JsonProperty("firstName")]
        [MaxLength(13)]
        public string FirstName { get; set; }

        [DataMember]
        [JsonProperty("enterpriseIds")]
        public List<string> EnterpriseIds { get; set; }

        [DataMember]
        [JsonProperty("practiceIds")]
        public List<string> PracticeIds { get; set; }

        [DataMember]
        [JsonProperty("lastName")]
        [MaxLength(18)]
        public string LastName { get; set; }

        [DataMember]
        [JsonProperty("userId")]
        public int UserId { get; set; }

        [DataMember]
        [JsonProperty("groupIds")]
        public List<int> GroupIds { get; set; }

        [DataMember]
        [JsonProperty("isDeleted")]
        public bool IsDeleted { get; set; }

        [DataMember]
        [JsonProperty("middleName")]
        [MaxLength(1)]
        public string MiddleName { get; set; }

        [DataMember]
        [JsonProperty("employeeNum")]
        [MaxLength(12)]
        public string EmployeeNum { get; set; }

        [DataMember]
        [JsonProperty("loginId")]
        [MaxLength(20)]
        public string LoginId { get; set; }

    }
}
