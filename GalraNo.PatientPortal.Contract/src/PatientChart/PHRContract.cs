using System;
using System.Linq;
using GalraNo.iFX.Data.Entity;
using System.Linq.Expressions;
using System.Runtime.Serialization;
using Enumerable = System.Linq.Enumerable;
using System.Data.SqlTypes;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract;
using GalraNo.PatientPortal.Contract.MasterData;
using GalraNo.PatientPortal.Contract.Appointments;
using GalraNo.PatientPortal.Contract.Account;
using GalraNo.PatientPortal.Contract.Export;
using GalraNo.PatientPortal.Contract.Enrollment;
using GalraNo.PatientPortal.Contract.RoutingRule;
namespace GalraNo.PatientPortal.Contract.PatientChart
{
    /// <summary>
    /// This class has no Column attributes, so it is populated in code rather than by column
    /// mapping. The DataMember names alone define the wire shape.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class PhrProvider : IExtensibleDataObject
    {
        #region # Fields
        /// <summary>
        /// This holds members outside the contract so that round-tripping through an older service
        /// keeps them.
        /// </summary>
        ExtensionDataObject _extensionData;
        /// <summary>
        /// A missing ProviderId deserializes as Guid.Empty. Compare against Guid.Empty to detect
        /// one that was not set.
        /// </summary>
        private Guid _providerId;
        private string _practice;
        private string _firstName;
        private string _lastName;
        private string _address1;
        private string _address2;
        private string _city;
        private string _state;
        private string _zip;
        private string _email;
        private string _primaryPhone;
        /// <summary>
        /// DirectAddress is kept separate from Email, so the two values are not interchangeable.
        /// </summary>
        private string _directAddress;
        private string _clinicName;
        #endregion

        #region [ Properties ]
        /// <summary>
        /// Gets or sets the extension data object that has all the properties miles from this class.
        /// Holder of extra serialization not available in the DataObject
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }
        /// <summary>
        /// Member order on the wire is alphabetical by default, because no Order is set. Adding
        /// members does not require keeping declaration order.
        /// </summary>
        [DataMember]
        public Guid ProviderId
        {
            get { return _providerId; }
            set { _providerId = value; }
        }
        [DataMember]
        public string Practice
        {
            get { return _practice; }
            set { _practice = value; }
        }
        [DataMember]
        public string FirstName
        {
            get { return _firstName; }
            set { _firstName = value; }
        }
        [DataMember]
        public string LastName
        {
            get { return _lastName; }
            set { _lastName = value; }
        }
        [DataMember]
        public string Address1
        {
            get { return _address1; }
            set { _address1 = value; }
        }
        [DataMember]
        public string Address2
        {
            get { return _address2; }
            set { _address2 = value; }
        }
        [DataMember]
        public string City
        {
            get { return _city; }
            set { _city = value; }
        }
        [DataMember]
        public string State
        {
            get { return _state; }
            set { _state = value; }
        }
        [DataMember]
        public string Zip
        {
            get { return _zip; }
            set { _zip = value; }
        }
        [DataMember]
        public string Email
        {
            get { return _email; }
            set { _email = value; }
        }
        [DataMember]
        public string PrimaryPhone
        {
            get { return _primaryPhone; }
            set { _primaryPhone = value; }
        }
        [DataMember]
        public string DirectAddress
        {
            get { return _directAddress; }
            set { _directAddress = value; }
        }
        [DataMember]
        public string ClinicName
        {
            get { return _clinicName; }
            set { _clinicName = value; }
        }
        #endregion
    }
    #region PHR - FUNCTIONAL STATUS supported by Access Service
    /// <summary>
    /// These are Contract classes for Functional Status. These classes are needed to 
    /// return data from Access Service
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PhrFunctionalStatus : IExtensibleDataObject
    {
        #region Private members and Data Conrtact properties

        /// <summary>
        /// Holder for extra serialization that is not part of the contract.(Required from IExtensibleDataObject)
        /// </summary>
        ExtensionDataObject _extensionData;

        /// <summary>
        /// Gets or sets the extension data object that has all the properties miles from this class. Holder of extra serialization not available in the DataObject
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            // The serializer fills this with members it does not know and writes them back out
            // unchanged.
            get { return _extensionData; }
            set { _extensionData = value; }
        }
        /// <summary>
        /// All Guid identifiers here are value types. A missing column leaves Guid.Empty rather
        /// than null.
        /// </summary>
        Guid _requestId;
        Guid _personId;
        Guid _practiceId;
        Guid _visitRefId;
        Guid _functionalStatusId;
        DateTime _encounterDate;
        string _assessmentDescription;
        string _cognitiveAssessment;



        /// <summary>
        /// Gets or sets Request Id for history and physical
        /// </summary>
        [DataMember]
        [Column("request_id")]
        public Guid RequestId
        {
            get { return _requestId; }
            set { _requestId = value; }
        }

        /// <summary>
        /// Gets or sets the Person id for the activity
        /// </summary>

        [Column("person_id")]
        [DataMember]
        public Guid PersonId
        {
            get { return _personId; }
            set { _personId = value; }
        }

        /// <summary>
        /// Gets or sets the practice id for the physical
        /// </summary>

        [Column("practice_id")]
        [DataMember]
        public Guid PracticeId
        {
            get { return _practiceId; }
            set { _practiceId = value; }
        }


        /// <summary>
        /// Gets or sets the visit refernce id
        /// </summary>
        [DataMember]
        [Column("visit_ref_id")]
        public Guid VisitRefId
        {
            get { return _visitRefId; }
            set { _visitRefId = value; }
        }

        /// <summary>
        /// Gets or sets the Functional Status Id
        /// </summary>
        [DataMember]
        [Column("funcational_status_id")]
        public Guid FunctionalStatusId
        {
            get { return _functionalStatusId; }
            set { _functionalStatusId = value; }
        }

        /// <summary>
        /// Gets or sets the date of the encounter when the Activities date were recorded
        /// </summary>
        [DataMember]
        [Column("encounter_date")]
        public DateTime EncounterDate
        {
            get { return _encounterDate; }
            set { _encounterDate = value; }
        }

       /// <summary>
        /// Gets or sets the description of the functional assessment
        /// </summary>
        [DataMember]
        [Column("functional_assesment_desc")]
        public string AssessmentDescription
        {
            get { return _assessmentDescription; }
            set { _assessmentDescription = value; }
        }

        /// <summary>
        /// Gets or sets the description of the Cognitive Assessment
        /// </summary>
        [DataMember]
        [Column("cognitive_assessment")]
        public string CognitiveAssessment
        {
            get { return _cognitiveAssessment; }
            set { _cognitiveAssessment = value; }
        }
        #endregion

    }
    #endregion
}
