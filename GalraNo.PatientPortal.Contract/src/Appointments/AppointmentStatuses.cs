/*
 * Wire enum of appointment states, numbered 0 to 7 without gaps; NA at 0 is what an unset field of
 * this type holds.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum AppointmentStatuses
    {
        [EnumMember]
        NA = 0,
        [EnumMember]
        Pending = 1,
        [EnumMember]
        Booked = 2,
        [EnumMember]
        Canceled = 3,
        [EnumMember]
        AwaitingPracticeAction = 4,
        [EnumMember]
        AwaitingPatientAction = 5,
        [EnumMember]
        CustomAction = 6,
        [EnumMember]
        CancelApptNotification = 7
    }
}
