using System;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Contract.Alert
{
	/// <summary>
	/// Alert related data access operations are defined here. 
	/// </summary>
	[ServiceContract(Namespace = "http://www.galrano.com/PatientPortal")]
	public interface IAlertDataAccess
	{
        /// <summary>
        /// Retrieves the alerts for a patient
        /// </summary>
        AlertDetail[] GetAlertDetails(Guid nxPatientId, Guid securableOwner, Guid securableFullaccess);

        /// <summary>
        /// Retrieves the alert for all patients
        /// </summary>
        AlertDetail[] GetAlertDetailsForAll(Guid[] personIds, Guid securableOwner, Guid securableFullaccess);
	}
}
