using System.Runtime.Serialization;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.Appointments
{
    /// <summary>
    /// Entity to hold the Appointment Requests
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class AppointmentRequestResponse : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members
        /// <summary>
        /// extended data property
        /// </summary>
        public ExtensionDataObject ExtensionData { get; set; }
        #endregion

        /// <summary>
        /// Gets/Sets AppointmentRequestData
        /// </summary>
        [DataMember]
        public AppointmentRequest AppointmentRequestData { get; set; }

        /// <summary>
        /// Gets/Sets AppointmentResponseData
        /// </summary>
        [DataMember]
        public AppointmentResponse AppointmentResponseData { get; set; }

        /// <summary>
        /// Gets/Sets LocationData
        /// </summary>
        [DataMember]
        public MasterData.Location LocationData { get; set; }
    }
}
