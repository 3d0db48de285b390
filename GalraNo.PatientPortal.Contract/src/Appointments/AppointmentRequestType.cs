/*
 * Wire enum of appointment request kinds; Legacy is 0, so an unset field of this type reads as
 * Legacy.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum AppointmentRequestType
    {
        [EnumMember]
        Legacy = 0,

        [EnumMember]
        Enhanced = 1,

        [EnumMember]
        RealTime = 2,

        [EnumMember]
        CanceledNotification = 3
    }
}
