using System;
using GalraNo.iFX.Contract;
using System.Runtime.Serialization;
using System.ServiceModel;


namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// Every member here hides a base member with "new", so only this class's private fields are
    /// serialized; a value set through a PhrPracticeBase reference lands on the base member and is
    /// not read back through this type.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class PhrPractice : PhrPracticeBase
    {
        #region Constructors

        public PhrPractice()
        {
        }
        #endregion
        
        /// <summary>
        /// Guid members default to Guid.Empty when absent from the message, which cannot be told
        /// apart from an explicitly empty id.
        /// </summary>
        private Guid personId;
        /// <summary>
        /// Gets or sets an personId 
        /// </summary>
        [DataMemberAttribute]
        public new Guid PersonId
        {
            get { return personId; }
            set { personId = value; }
        }

        private Guid proxyId;
        /// <summary>
        /// Gets or sets an proxyId 
        /// </summary>
        [DataMemberAttribute]
        public new Guid ProxyId
        {
            get { return proxyId; }
            set { proxyId = value; }
        }

        private string firstName;
        /// <summary>
        /// Gets or sets an firstName 
        /// </summary>
        [DataMemberAttribute]
        public new string FirstName
        {
            get { return firstName; }
            set { firstName = value; }
        }

        private string middleName;
        /// <summary>
        /// Gets or sets an middleName 
        /// </summary>
        [DataMemberAttribute]
        public new string MiddleName
        {
            get { return middleName; }
            set { middleName = value; }
        }

        private string lastName;
        /// <summary>
        /// Gets or sets an lastName 
        /// </summary>
        [DataMemberAttribute]
        public new string LastName
        {
            get { return lastName; }
            set { lastName = value; }
        }

        private string personName;
        /// <summary>
        /// Gets or sets an personName 
        /// </summary>
        [DataMemberAttribute]
        public new string PersonName
        {
            get { return personName; }
            set { personName = value; }
        }

        private Guid phrRequestId;
        /// <summary>
        /// Gets or sets an phrRequestId 
        /// </summary>
        [DataMemberAttribute]
        public new Guid PhrRequestId
        {
            get { return phrRequestId; }
            set { phrRequestId = value; }
        }

        private Guid nxPracticeId;
        /// <summary>
        /// Gets or sets an nxPracticeId
        /// </summary>
        [DataMemberAttribute]
        public new Guid NxPracticeId
        {
            get { return nxPracticeId; }
            set { nxPracticeId = value; }
        }

        private Guid providerId;
        /// <summary>
        /// Gets or sets an ProviderId
        /// </summary>
        [DataMemberAttribute]
        public new Guid ProviderId
        {
            get { return providerId; }
            set { providerId = value; }
        }

        /// <summary>
        /// DateTime defaults to DateTime.MinValue when the member is missing; its Kind is carried
        /// as sent, so local and UTC values are not converted.
        /// </summary>
        private DateTime createTimeStamp;
        /// <summary>
        /// Gets or sets an createTimeStamp 
        /// </summary>
        [DataMemberAttribute]
        public new DateTime CreateTimeStamp
        {
            get { return createTimeStamp; }
            set { createTimeStamp = value; }
        }

        /// <summary>
        /// A missing member deserializes as false, so an absent status reads the same as a false
        /// one.
        /// </summary>
        private bool requestStatus;
        /// <summary>
        /// Gets or sets an requestStatus 
        /// </summary>
        [DataMemberAttribute]
        public new bool RequestStatus
        {
            get { return requestStatus; }
            set { requestStatus = value; }
        }

        private CcdDataPointHtml[] ccdDataPointHtml;
        /// <summary>
        /// Gets or sets an ccdDataPointHtml 
        /// </summary>
        [DataMemberAttribute]
        public new CcdDataPointHtml[] CcdDataPointHtml
        {
            get { return ccdDataPointHtml; }
            set { ccdDataPointHtml = value; }
        }

        private CcdDataPoint[] ccdDataPoint;
        /// <summary>
        /// Gets or sets an CcdDataPoint 
        /// </summary>
        [DataMemberAttribute]
        public new CcdDataPoint[] CcdDataPoint
        {
            get { return ccdDataPoint; }
            set { ccdDataPoint = value; }
        }

        /// <summary>
        /// Typed as object, so whatever runtime type is assigned must be known to the serializer,
        /// for example through a known type, or serialization fails.
        /// </summary>
        private object  ccdContent;
        /// <summary>
        /// Gets or sets an CcdContent 
        /// </summary>
        [DataMemberAttribute]
        public new object  CcdContent
        {
            get { return ccdContent; }
            set { ccdContent = value; }
        }

        private ChartDate[] phrChartDate;
        /// <summary>
        /// Gets or sets an ChartDate 
        /// </summary>
        [DataMemberAttribute]
        public new ChartDate[] PhrChartDate
        {
            get { return phrChartDate; }
            set { phrChartDate = value; }
        }

        private DateTime requestDate;
        /// <summary>
        /// Gets or sets an requestDate
        /// </summary>
        [DataMemberAttribute]
        public new DateTime RequestDate
        {
            get { return requestDate; }
            set { requestDate = value; }
        }

        /// <summary>
        /// Arrays stay null when the member is omitted; an empty array is sent only if the sender
        /// set one.
        /// </summary>
        private PhrLabTest[] labResult;
        /// <summary>
        /// Gets or sets an labResult
        /// </summary>
        [DataMemberAttribute]
        public new PhrLabTest[] LabResult
        {
            get { return labResult; }
            set { labResult = value; }
        }
    }
}
