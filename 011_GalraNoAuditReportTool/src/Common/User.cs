/*
 * Data types for a list of users and one user record, with names, login details, enterprise and
 * practice ids, privacy level and timestamps. Three properties carry XmlIgnore, so XML
 * serialization leaves them out.
 */
using System;
using System.Collections.Generic;
using System.Xml.Serialization;

namespace GalraNo.AuditReportTool.Common
{

    public class UserList
    {
        public List<User> Items { get; set; }
    }

    public class User 
    {
        public int Id { get; set; }
        public string FirstName { get; set; }
        public string LastName { get; set; }
        public string Mi { get; set; }
        public string EmployeeNum { get; set; }
        public string EnterpriseId { get; set; }
        public string PracticeId { get; set; }
        public string LoginId { get; set; }
        public string Password { get; set; }
        /// <summary>
        /// The nullable privacy level and modify timestamp allow a record to carry no value at all.
        /// </summary>
        public int? PrivacyLevel { get; set; }
        public DateTime? ModifyTimestamp { get; set; }
        public bool IsDeleted { get; set; }
        /// <summary>
        /// XmlSerializer skips these properties in both directions, so after deserialization they
        /// keep their default values until code sets them.
        /// </summary>
        [XmlIgnore]
        public Dictionary<int, string> UserGroupInfo { get; set; }
        [XmlIgnore]
        public UserStatus UserStatus { get; set; }
        [XmlIgnore]
        public DateTime? DeActivatedTimeStamp { get; set; }

    }
}
