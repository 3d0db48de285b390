using System.ServiceModel;

using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.FootHold.Contracts;

namespace GalraNo.Research.Foothold.Contracts
{
    [ServiceContract(Namespace = "http://www.routing.example/Research/Foothold", Name = "AppointmentManager")]
    public interface IAppointmentManager
    {
        [OperationContract]
        ApptSrchResultContract SearchAppointments(ApptSrchContract criteria);

        [OperationContract]
        ApptSrchResultContract SearchExtAppointments(ApptSrchContract criteria, ExtPatient patientData, out int patCount);

        [OperationContract(Name = "BookAppointment")]
        ApptBookResponseContract BookAppointment(ApptBookRequestContract criteria);

        [OperationContract(Name = "BookExtAppointment")]
        ApptBookResponseContract BookAppointment(ApptBookRequestContract criteria, ExtPatient patient, string RefProvider, out string sPersonID);

        [OperationContract(Name = "BookExternalAppointment")]
        ApptBookResponseContract BookAppointment(ApptBookRequestContract criteria, ExtPatient patient, BaseLocation baseLocation, string sEventID, out string sPersonID);

        [OperationContract(Name = "GetPatient")]
        PatientSearchResultContract GetPatient(string firstName, string lastName, string dateOfBirth);
    }
}
