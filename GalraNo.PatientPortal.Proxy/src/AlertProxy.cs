using System;
using GalraNo.iFX.Proxy;
using GalraNo.PatientPortal.Common.Infrastructure;
using GalraNo.PatientPortal.Contract.Alert;

namespace GalraNo.PatientPortal.Proxy
{
    /// <summary>
    /// Alert Proxy Class
    /// </summary>
    public sealed class AlertProxy : PatientPortalProxyBase<IAlertManager>, IAlertManager
    {
        /// <summary>
        /// Initializes a new instance of the AlertProxy class.
        /// </summary>
        /// <param name="baseAddress">base Address</param>
        public AlertProxy(string baseAddress)
        {
            // The channel opens once per proxy instance, using the base address that the registry
            // reads from the application configuration.
            base.OpenChannel(baseAddress);
        }

        /// <summary>
        /// Get the alert details based on the PatientId
        /// </summary>
        /// <param name="nxPatientId">Patient Id</param>
        /// <returns>AlertDetail array</returns>
        AlertDetail[] IAlertManager.GetAlertDetails(System.Guid nxPatientId)
        {
            // The name string and the argument order must match the service operation. Renaming
            // the interface method does not change the string.
            return Invoke<AlertDetail[]>("GetAlertDetails", nxPatientId);
        }

        /// <summary>
        /// Get the alert details for all the given persons
        /// </summary>
        /// <param name="personIds">person Ids</param>
        /// <returns>AlertDetail array</returns>
        AlertDetail[] IAlertManager.GetAlertDetailsForAll(System.Guid[] personIds)
        {
            // The Guid array is wrapped in an object array so that the whole array travels as one
            // argument, whichever Invoke overload is chosen.
            return Invoke<AlertDetail[]>("GetAlertDetailsForAll", new object[] { personIds });
        }
    }
}
