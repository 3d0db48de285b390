/*
 * Carries one patient chart document and its CCD request, identified by person, practice, document
 * and request GUIDs.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PatientChartItem
    {
        #region IExtensibleDataObject Members
        public System.Runtime.Serialization.ExtensionDataObject ExtensionData { get; set; }
        #endregion

        [DataMember]
        public Guid PersonID { get; set; }

        [DataMember]
        public Guid PracticeID { get; set; }

        [DataMember]
        public Guid DocumentID { get; set; }

        [DataMember]
        public Guid CCDRequestID { get; set; }

        /// <summary>
        /// Typed as object, so the serializer needs the runtime type as a known type for
        /// non-primitive content.
        /// </summary>
        [DataMember]
        public object CCDContent { get; set; }

        [DataMember]
        public string CCDSourceType { get; set; }

    }
}
