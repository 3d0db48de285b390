using System;
using System.Runtime.Serialization;

using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// This class holds one failed attempt to deliver lab results. It links the lab, the person,
    /// the practice and the request by Guid. Unknown members are kept through
    /// IExtensibleDataObject.
    /// </summary>
    [DataContract(Namespace = "http://www.portalvendor.example/PatientPortal")]
    public class PhrFailedLabResults : IExtensibleDataObject
    {
     #region Private Members

        private ExtensionDataObject _extensionData;
        private Guid _labId;
        private Guid _personId;
        /// <summary>
        /// This Guid maps to nx_practice_id, the same column that PHRRequest.NxPracticeId uses.
        /// </summary>
        private Guid _practiceId;
        /// <summary>
        /// RequestId maps to the same request_id column as PHRRequest.Id, so a failure row can be
        /// matched to its request.
        /// </summary>
        private Guid _requestId;
        private DateTime _createTimeStamp;
        /// <summary>
        /// The content is typed as object. The serializer must know the runtime type it holds. A
        /// string works, but a type not known to the contract fails when the message is serialized.
        /// </summary>
        private object _failedLabHtmlContent;

        #endregion

        /// <summary>
        /// This property holds the Extension Data Object
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }

        /// <summary>
        /// This property holds the lab id
        /// </summary>
        [DataMember, Column("lab_id")]
        public Guid LabId
        {
            get { return _labId; }
            set { _labId = value; }
        }

        /// <summary>
        /// This property holds the person id
        /// </summary>
        [DataMember,Column("person_id")]
        public Guid PersonId
        {
            get { return _personId; }
            set { _personId = value; }
        }

        /// <summary>
        /// This property holds the practice id
        /// </summary>
        [DataMember, Column("nx_practice_id")]
        public Guid PracticeId
        {
            get { return _practiceId; }
            set { _practiceId = value; }
        }


        /// <summary>
        /// This property holds the request id
        /// </summary>
        [DataMember, Column("request_id")]
        public Guid RequestId
        {
            get { return _requestId; }
            set { _requestId = value; }
        }

        /// <summary>
        /// This property holds the created time stamp of the failed lab results attempt
        /// </summary>
        [DataMember,Column("create_timestamp")]
        public DateTime CreateTimeStamp
        {
            get { return _createTimeStamp; }
            set { _createTimeStamp = value; }
        }

        /// <summary>
        /// This property holds the html content of the failed lab results attempt
        /// </summary>
        [DataMember, Column("html_content")]
        public object FailedLabHtmlContent
        {
            get { return _failedLabHtmlContent; }
            set { _failedLabHtmlContent = value; }
        }
    }
}
