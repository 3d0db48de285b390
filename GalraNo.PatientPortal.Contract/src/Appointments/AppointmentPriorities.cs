/*
 * Wire enum of appointment priority from Low (1) to High (3); 0 is not a member.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")] 
    public enum AppointmentPriorities
    {
        [EnumMember]
        Low = 1,

        [EnumMember]
        Normal = 2,

        [EnumMember]
        High = 3
    }
}
