using System.Runtime.Serialization;

namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// One changed field of an audit event: where it was, its old and new values and a description.
    /// </summary>
    [DataContract]
    public class DataTrail
    {
        public DataTrail()
        {
        }

        public DataTrail(string location, string field, string oldValue, string newValue, string description)
        {
            Location = location;
            Field = field;
            OldValue = oldValue;
            NewValue = newValue;
            Description = description;
        }

        [DataMember]
        public string Location { get; set; }

        [DataMember]
        public string Field { get; set; }

        [DataMember]
        public string OldValue { get; set; }

        [DataMember]
        public string NewValue { get; set; }

        [DataMember]
        public string Description { get; set; }
    }
}
