/*
 * Describes one calendar entry as a serializable data contract, with every field held as a string,
 * including the start, end and stamp times.
 */
#region Namespace

using System.Runtime.Serialization;

#endregion

namespace GalraNo.PatientPortal.Contract.Appointments
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class CalendarEvent : IExtensibleDataObject
    {
        #region Implementation of IExtensibleDataObject

        /// <summary>
        /// Stores serialized elements that match no member, so a round trip through the serializer
        /// does not drop them.
        /// </summary>
        private ExtensionDataObject extensionDataObject;

        public ExtensionDataObject ExtensionData
        {
            get
            {
                return extensionDataObject;
            }

            set
            {
                extensionDataObject = value;
            }
        }

        #endregion

        #region Properties

        [DataMember]
        public string EventId { get; set; }

        /// <summary>
        /// The times are plain strings, so this class checks neither their format nor that
        /// StartDateTime comes before EndDateTime; whatever text the sender supplies passes through
        /// unchanged.
        /// </summary>
        [DataMember]
        public string StartDateTime { get; set; }

        [DataMember]
        public string EndDateTime { get; set; }

        [DataMember]
        public string Location { get; set; }

        [DataMember]
        public string DateStamp { get; set; }

        [DataMember]
        public string Summary { get; set; }

        [DataMember]
        public string Description { get; set; }

        #endregion
    }
}
