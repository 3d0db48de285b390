/*
 * Returns the outcome of an operation as a success flag plus any error messages, with
 * ExtensionData keeping unknown elements.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrResponseResult : IExtensibleDataObject
    {
        private ExtensionDataObject _extensionData;
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }

        [DataMember]
        public bool IsSuccess { get; set; }
        /// <summary>
        /// When this is omitted from the payload it is null rather than empty, so check for null
        /// before iterating.
        /// </summary>
        [DataMember]
        public string[] Errors { get; set; }
    }
}
