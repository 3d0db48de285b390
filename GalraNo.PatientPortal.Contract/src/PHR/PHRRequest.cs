#region USING REGION

using System;
using System.Runtime.Serialization;

using GalraNo.iFX.Data.Entity;

#endregion

namespace GalraNo.PatientPortal.Contract.PHR
{
    /// <summary>
    /// This class holds all the Phr Access request information.
    /// </summary>
    [DataContract(Namespace = "http://www.portalvendor.example/PatientPortal")]
    public class PHRRequest : IExtensibleDataObject
    {
        #region Private Members

        /// <summary>
        /// Because the class implements IExtensibleDataObject, members sent by a newer contract
        /// version and unknown here are kept in this object. They are written back out unchanged
        /// when the request is sent on.
        /// </summary>
        private ExtensionDataObject _extensionData;
        /// <summary>
        /// Guid fields default to Guid.Empty when unset. An unsaved request, or a request without a
        /// proxy, therefore carries the all-zero Guid, not null.
        /// </summary>
        private Guid _id;
        private string _name;
        private string _firstName;
        private string _lastName;
        private string _proxyFirstName;
        private string _proxyLastName;
        /// <summary>
        /// ProxyId is a plain Guid, not a nullable one. "No proxy" can only be told apart from a
        /// real proxy by comparing with Guid.Empty.
        /// </summary>
        private Guid _proxyId;
        private bool _isDeleted;
        /// <summary>
        /// The IsDeleted, IsDirty and IsSelected flags have no Column attribute. They travel over
        /// the wire only as state set by the caller, and all start false.
        /// </summary>
        private bool _isDirty;
        private bool _isSelected;
        /// <summary>
        /// CreatedBy, ModifiedBy and ModifyTimeStamp carry no Column attribute, unlike
        /// CreateTimeStamp. Only the create timestamp is read from a named column.
        /// </summary>
        private string _createdBy;
        /// <summary>
        /// An unset DateTime is DateTime.MinValue. When serialized it appears as year 1, not as a
        /// missing value.
        /// </summary>
        private DateTime _createTimeStamp;
        private string _modifiedBy;
        private DateTime _modifyTimeStamp;
        private string _lastErrorMessage;
        /// <summary>
        /// PracticeID is a string and NxPracticeId is a Guid. They map to different columns,
        /// practice_id and nx_practice_id, and are not kept in step here.
        /// </summary>
        private string _practiceId;
        private string _providerId;
        private Guid _personId;
        /// <summary>
        /// The nx_practice_id column is read as a Guid here but as a string in RoutingNode. Code
        /// shared between the two must convert it.
        /// </summary>
        private Guid _nxPracticeId;
        private string _practiceName;
        private string _personName;
        /// <summary>
        /// RequestDate is nullable and has no Column attribute, so null means it was never set.
        /// CreateTimeStamp, by contrast, falls back to MinValue.
        /// </summary>
        private DateTime? _requestDate;
        /// <summary>
        /// Status is free text from the status column. Nothing here limits it to a fixed set of
        /// values.
        /// </summary>
        private string _requestStatus;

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
        /// This property holds the id of the object.
        /// </summary>
         [DataMember, Column("request_id")]
        public Guid Id
        {
            get { return _id; }
            set { _id = value; }
        }

        /// <summary>
        /// This property holds the name of the user or proxy.
        /// </summary>
        [DataMember]
        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        /// <summary>
        /// This property holds the first name of the user who creates the request.
        /// </summary>
        [DataMember, Column("first_name")]
        public string FirstName
        {
            get { return _firstName; }
            set { _firstName = value; }
        }


        /// <summary>
        /// This property holds the last name of the user who creates the request.
        /// </summary>
        [DataMember, Column("last_name")]
        public string LastName
        {
            get { return _lastName; }
            set { _lastName = value; }
        }


        /// <summary>
        /// This property holds the first name of the proxy
        /// </summary>
        [DataMember, Column("proxy_firstname")]
        public string ProxyFirstName
        {
            get { return _proxyFirstName; }
            set { _proxyFirstName = value; }
        }

        /// <summary>
        /// This property holds the last name of the proxy
        /// </summary>
        [DataMember, Column("proxy_lastname")]
        public string ProxyLastName
        {
            get { return _proxyLastName; }
            set { _proxyLastName = value; }
        }


        /// <summary>
        /// This property holds the proxy Id
        /// </summary>
        [DataMember,Column("proxy_id")]
        public Guid ProxyId
        {
            get { return _proxyId; }
            set { _proxyId = value; }
        }


        /// <summary>
        /// This property holds the IsDelete property
        /// </summary>
        [DataMember]
        public bool IsDeleted
        {
            get { return _isDeleted; }
            set { _isDeleted = value; }
        }

        /// <summary>
        /// This property holds the IsDirty
        /// </summary>
        [DataMember]
        public bool IsDirty
        {
            get { return _isDirty; }
            set { _isDirty = value; }
        }

        /// <summary>
        /// This property holds the IsSelected
        /// </summary>
        [DataMember]
        public bool IsSelected
        {
            get { return _isSelected; }
            set { _isSelected = value; }
        }


        /// <summary>
        /// This property holds the CreatedBy property
        /// </summary>
        [DataMember]
        public string CreatedBy
        {
            get { return _createdBy; }
            set { _createdBy = value; }
        }

        /// <summary>
        /// This property holds the CreateTimeStamp property
        /// </summary>
        [DataMember, Column("create_timestamp")]
        public DateTime CreateTimeStamp
        {
            get { return _createTimeStamp; }
            set { _createTimeStamp = value; }
        }

        /// <summary>
        /// This property holds the ModifyBy property
        /// </summary>
        [DataMember]
        public string ModifiedBy
        {
            get { return _modifiedBy; }
            set { _modifiedBy = value; }
        }

        /// <summary>
        /// This property holds the ModifyTimeStamp
        /// </summary>
        [DataMember]
        public DateTime ModifyTimeStamp
        {
            get { return _modifyTimeStamp; }
            set { _modifyTimeStamp = value; }
        }

        /// <summary>
        /// This property holds the LastErrorMessage
        /// </summary>
        [DataMember]
        public string LastErrorMessage
        {
            get { return _lastErrorMessage; }
            set { _lastErrorMessage = value; }
        }


        /// <summary>
        /// This property holds the PracticeID.
        /// </summary>
        [DataMember,Column("practice_id")]
        public string PracticeID
        {
            get { return _practiceId; }
            set { _practiceId = value; }
        }


        /// <summary>
        /// This property holds the ProviderId
        /// </summary>
        [DataMember, Column("provider_id")]
        public string ProviderID
        {
            get { return _providerId; }
            set { _providerId = value; }
        }

        /// <summary>
        /// This property holds the person id
        /// </summary>
        [DataMember, Column("person_id")]
        public Guid PersonID
        {
            get { return _personId; }
            set { _personId = value; }
        }

        /// <summary>
        /// This property holds the new Practice ID
        /// </summary>
        [DataMember, Column("nx_practice_id")]
        public Guid NxPracticeId
        {
            get { return _nxPracticeId; }
            set { _nxPracticeId = value; }
        }

        /// <summary>
        /// This property holds the Practice name.
        /// </summary>
        [DataMember, Column("practice_name")]
        public string PracticeName
        {
            get { return _practiceName; }
            set { _practiceName = value; }
        }

        /// <summary>
        /// This property holds the person name.
        /// </summary>
        [DataMember]
        public string PersonName
        {
            get { return _personName; }
            set { _personName = value; }
        }
        
        /// <summary>
        /// This property holds the request date. 
        /// </summary>
        [DataMember]
        public DateTime? RequestDate
        {
            get { return _requestDate; }
            set { _requestDate = value; }
        }

        /// <summary>
        /// This property holds the request status. 
        /// </summary>
        [DataMember, Column("status")]
        public string Status
        {
            get { return _requestStatus; }
            set { _requestStatus = value; }
        }
    }
}
