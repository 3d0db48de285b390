/*
 * Three states for an Epm appointment record: absent, deleted or present. NotExist is 0, so an
 * unset value reads as NotExist.
 */
using System.ServiceModel;
using System.Runtime.Serialization;
using GalraNo.PatientPortal.Contract.BaseTypes;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public enum EpmAppointmentExistence
    {
        [EnumMember]
        NotExist = 0,
        [EnumMember]
        Deleted = 1,
        [EnumMember]
        Exist = 2
    }
}
