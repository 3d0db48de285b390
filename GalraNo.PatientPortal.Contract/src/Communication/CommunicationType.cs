/*
 * Communication categories plus two filter values. All (-1) and New (-2) are negative, so they
 * cannot collide with the category codes 0–7.
 */
using System.Runtime.Serialization;
namespace GalraNo.PatientPortal.Contract.Communication
{
    /// <summary>
    /// Serialized by member name, so renaming a member changes what goes on the wire.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum CommunicationType
    {
        // All Communications // New Communications
        [EnumMember]
        All = -1,
        [EnumMember]
        New = -2,
        // Appointments
        [EnumMember]
        Appointments = 0,
        [EnumMember]
        Medications = 1,
        // Messages
        [EnumMember]
        Messages = 2,
        [EnumMember]
        IMH = 3,
        [EnumMember]
        Templates = 4,
        // Documents        
        [EnumMember]
        Documents = 5,
        [EnumMember]
        Statements = 6,
        [EnumMember]
        PHR = 7,
    }
}
