using System.Runtime.Serialization;

namespace GalraNo.Contract.Audit.Common
{
    /// <summary>
    /// One changed (or recorded) value of an audit event: where it lives (table or screen), the field,
    /// its old and new value, and a description. Any of them may be null.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com")]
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
