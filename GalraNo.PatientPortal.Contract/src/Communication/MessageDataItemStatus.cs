/*
 * Lifecycle states of a message item. New is 0, so an unset value reads as New. Error uses -1 to
 * stay outside the normal 0–5 range.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Communication
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum MessageDataItemStatus
    {
        [EnumMember]
        New = 0,
        [EnumMember]
        Read = 1,
        [EnumMember]
        RespondedTo = 2,
        [EnumMember]
        Sent = 3,
        [EnumMember]
        Deleted = 4,
        [EnumMember]
        Cancelled = 5, // Cancelled
        [EnumMember]
        Error = -1  // Sending Error
    }
}
