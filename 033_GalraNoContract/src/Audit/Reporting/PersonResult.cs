using System;
using System.Runtime.Serialization;

namespace GalraNo.Contract.Audit.Reporting
{
    /// <summary>
    /// A person found by a lookup: id and display name.
    /// </summary>
    [DataContract]
    public class PersonResult
    {
        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public string Name { get; set; }
    }
}
