/*
 * Names the relative date windows an appointment query can ask for. Values start at 1, so a
 * default of 0 has no name.
 */
using System.Runtime.Serialization;
using GalraNo.PatientPortal.Contract.BaseTypes;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum AppointmentTimeframes
    {
        [EnumMember] ThisWeek = 1,
        [EnumMember] NextWeek = 2,
        [EnumMember] ThisMonth = 3,
        [EnumMember] NextMonth = 4,
        [EnumMember] WithinThreeMonths = 5
    }
}
