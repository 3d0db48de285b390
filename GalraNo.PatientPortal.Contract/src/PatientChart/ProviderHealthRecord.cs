using System;
using System.ServiceModel;
using GalraNo.iFX.Contract.Serializable;
using GalraNo.iFX.Contract;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.PatientChart
{
    using GalraNo.Core.Utility;
    using GalraNo.Data;
    using GalraNo.iFX.Data;
    using GalraNo.iFX.Data.Entity;

    using Resources = GalraNo.iFX.Contract.Resources.Resources;

    /// <summary>
    /// Sealed, and carries extension data so members added by newer senders survive a round trip.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class ProviderHealthRecord : IExtensibleDataObject
    {
        private ExtensionDataObject extensionData;

        /// <summary>
        /// Specifies the object that contains the information added to the class
        /// in past versions of the program.
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return extensionData; }
            set { extensionData = value; }
        }

        private Guid providerId;
        /// <summary>
        /// Gets or sets the Provider Id
        /// </summary>
        [DataMember]
        public Guid ProviderId
        {
            get { return providerId; }
            set { providerId = value; }
        }

        private Guid personId;

        /// <summary>
        /// Gets or sets the Person Id
        /// </summary>
        [DataMember]
        public Guid PersonId
        {
            get { return personId; }
            set { personId = value; }
        }

        private Guid proxyId;

        /// <summary>
        /// Gets or sets the Proxy Id
        /// </summary>
        [DataMember]
        public Guid ProxyId
        {
            get { return proxyId; }
            set { proxyId = value; }
        }

        /// <summary>
        /// The field name differs from the NxPracticeId property; the wire name follows the
        /// property, not the field.
        /// </summary>
        private Guid practiceId;

        /// <summary>
        /// Gets or sets the Practice Id
        /// </summary>
        [DataMember]
        public Guid NxPracticeId
        {
            get { return practiceId; }
            set { practiceId = value; }
        }

        private string emailId;
        /// <summary>
        /// Gets or sets the email id
        /// </summary>
        [DataMember]
        public string EmailId
        {
            get { return emailId; }
            set { emailId = value; }
        }

        /// <summary>
        /// The document travels as raw bytes inside the message, so its size counts toward the
        /// binding's message size limits.
        /// </summary>
        private byte[] ccdBytes;
        /// <summary>
        /// Gets or sets an CcdBytes
        /// </summary>
        [DataMember]
        public byte[] CcdBytes
        {
            get { return ccdBytes; }
            set { ccdBytes = value; }
        }

        /// <summary>
        /// Guid.Empty here means the sender did not supply a document id.
        /// </summary>
        private Guid phrDocId;
        /// <summary>
        /// Gets or sets an PhrDocId
        /// </summary>
        [DataMember]
        public Guid PhrDocId
        {
            get { return phrDocId; }
            set { phrDocId = value; }
        }

        private string providerEmail;
        /// <summary>
        /// Gets or sets an ProviderEmail
        /// </summary>
        [DataMember]
        public string ProviderEmail
        {
            get { return providerEmail; }
            set { providerEmail = value; }
        }

        private Guid phrRequestId;
        /// <summary>
        /// Gets or sets an PhrRequestId
        /// </summary>
        [DataMember]
        public Guid PhrRequestId
        {
            get { return phrRequestId; }
            set { phrRequestId = value; }
        }

        private string userName;
        /// <summary>
        /// Gets or sets an UserName
        /// </summary>
        [DataMember]
        public string UserName
        {
            get { return userName; }
            set { userName = value; }
        }

        private string patientName;
        /// <summary>
        /// Gets or sets an PatientName
        /// </summary>
        [DataMember]
        public string PatientName
        {
            get { return patientName; }
            set { patientName = value; }
        }

        private string directAddress;

        /// <summary>
        /// Gets or sets the Direct address of the provider
        /// </summary>
        [DataMember]
        public string DirectAddress
        {
            get { return directAddress; }
            set { directAddress = value; }
        }
    }

    /// <summary>
    /// Each member carries both a DataMember and a Column mapping, so renaming a property keeps the
    /// column link but changes the wire name.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrCcdObj : IExtensibleDataObject
    {
        private ExtensionDataObject extensionData;

        /// <summary>
        /// Specifies the object that contains the information added to the class
        /// in past versions of the program.
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return extensionData; }
            set { extensionData = value; }
        }

        /// <summary>
        /// Mapped to the "content" column; held as object, so its runtime type must be one the
        /// serializer can handle.
        /// </summary>
        private object  ccdObject;
        /// <summary>
        /// Gets or sets an CcdObject
        /// </summary>
        [DataMember, Column("content")]
        public object  CcdObject
        {
            get { return ccdObject; }
            set { ccdObject = value; }
        }

        /// <summary>
        /// Mapped to the "document_id" column; the property and column names differ, so the Column
        /// attribute must stay in place.
        /// </summary>
        private Guid documentId;

        /// <summary>
        /// Gets or sets the PHR document id
        /// </summary>
        [DataMember, Column("document_id")]
        public Guid DocumentId
        {
            get { return documentId; }
            set { documentId = value; }
        }

        private Guid requestId;
        /// <summary>
        /// Gets or sets an request Id
        /// </summary>
        [DataMember, Column("request_id")]
        public Guid RequestId
        {
            get { return requestId; }
            set { requestId = value; }
        }
    }
}
