/*
 * Carries one export record: type id and name, practice, an integer parameter and a message body,
 * serialized by DataContractSerializer with ExtensionData keeping elements this type does not
 * know.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Export
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class ExportXml : IExtensibleDataObject
    {

        private ExtensionDataObject _extensionData;
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }

        [DataMember()]
        public Guid TypeId { get; set; }
        [DataMember()]
        public Guid PracticeId { get; set; }
        [DataMember()]
        public string Type { get; set; }
        /// <summary>
        /// No member is marked required, so when this is absent from the payload it stays at 0.
        /// </summary>
        [DataMember()]
        public int MessageParam7 { get; set; }
        [DataMember()]
        public string Message { get; set; }
    }
}
