using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Contract.Audit.Reporting
{
    /// <summary>
    /// A user with the enterprises, practices and security groups the user belongs to.
    /// </summary>
    [DataContract]
    public class UserWithGroups
    {
        [DataMember]
        public int UserId { get; set; }

        [DataMember]
        public string FirstName { get; set; }

        [DataMember]
        public string MiddleName { get; set; }

        [DataMember]
        public string LastName { get; set; }

        [DataMember]
        public string LoginId { get; set; }

        [DataMember]
        public List<string> EnterpriseIds { get; set; }

        [DataMember]
        public List<string> PracticeIds { get; set; }

        [DataMember]
        public List<int> GroupIds { get; set; }
    }
}
