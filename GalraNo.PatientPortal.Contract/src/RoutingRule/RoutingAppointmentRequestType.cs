namespace GalraNo.PatientPortal.Contract.RoutingRule
{
    using System.Runtime.Serialization;

    /// <summary>
    /// Routing appointment request types
    /// </summary>
    [DataContract(Namespace = "http://www.vendor.example/PatientPortal")]
    public enum RoutingAppointmentRequestType
    {
        /// <summary>
        /// Legacy type of appointment
        /// </summary>
        [EnumMember]
        Legacy = 0,

        /// <summary>
        /// Enhanced type of appointment
        /// </summary>
        [EnumMember]
        Enhanced = 1,

        /// <summary>
        /// Realtime appointment
        /// </summary>
        [EnumMember]
        RealTime = 2,

        /// <summary>
        /// Cancellation of appointment
        /// </summary>
        [EnumMember]
        CanceledNotification = 3
    }
}
