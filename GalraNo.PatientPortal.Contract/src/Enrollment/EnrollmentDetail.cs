using System;
using System.Runtime.Serialization;
using System.ServiceModel;
using GalraNo.PatientPortal.Contract;
using GalraNo.iFX.Data.Entity;


namespace GalraNo.PatientPortal.Contract.Enrollment
{
    /// <summary>
    /// Column attributes bind each property to a result-set column, such as row_id for
    /// EnrollmentId. The DataMember names follow the property names instead.
    /// </summary>
    [DataContract (Namespace = "http://www.galrano.com/PatientPortal")]
    public class EnrollmentDetail : IExtensibleDataObject 
    {
         #region Private members
        ExtensionDataObject _extensionData;

        #region Enrollment Variables
        /// <summary>
        /// DateTime is a value type, so a missing value arrives as DateTime.MinValue rather than
        /// null. Callers should compare against MinValue to detect absence.
        /// </summary>
        DateTime _enrolledDate;
        Guid _enrollmentId;
        string _enrollmentToken;
        Guid _practiceId;
        /// <summary>
        /// The DateTime Kind is not fixed by this class. Comparing the expiration against
        /// DateTime.Now versus DateTime.UtcNow can shift the result by the local UTC offset.
        /// </summary>
        DateTime  _tokenExpirationDate;
        string _practiceName;
        /// <summary>
        /// Status is carried as a raw int. Its meaning is defined outside this class, and an
        /// unknown value passes through unchanged.
        /// </summary>
        int _enrollmentStatus;
        #endregion
        #endregion
        /// <summary>
        /// Holds any extra data outside the contract
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            get { return _extensionData; }
            set { _extensionData = value; }
        }


        #region Public Properties

          #region Enrollment    

        /// <summary>
        /// Gets or sets the internal date the enrollement is created in the GalraNo Database
        /// </summary>
        [Column("enrolled_when")]
        [DataMember]
        public DateTime EnrolledDate
        {
            get { return _enrolledDate; }
            set { _enrolledDate = value; }
        }

        /// <summary>
        /// Gets or sets the enrollmentId ,identify a candidate for enrollment in the patient portal
        /// </summary>
        [Column("row_id")]
        [DataMember]
        public Guid EnrollmentId
        {
            get { return _enrollmentId; }
            set { _enrollmentId = value; }
        }

        /// <summary>
        /// Gets or sets practice Id which holds the candidate for enrollment in the patient portal
        /// </summary>
        [Column("nx_practice_id")]
        [DataMember]
        public Guid PracticeId
        {
            get { return _practiceId; }
            set { _practiceId = value; }
        }

        /// <summary>
        /// Gets or sets the Token generated for the enrollment of patient portal.
        /// </summary>
        [Column("token_code")]
        [DataMember]
        public string EnrollmentToken
        {
            get { return _enrollmentToken; }
            set { _enrollmentToken = value; }
        }

        /// <summary>
        /// Gets or sets the Expiration Date for the generated enrollment token
        /// </summary>
        [Column("token_expiration")]
        [DataMember]
        public DateTime TokenExpirationDate
        {
            get { return _tokenExpirationDate; }
            set { _tokenExpirationDate = value; }
        }

        /// <summary>
        /// Gets or sets the Name of the practice 
        /// </summary>
        [Column ("practice_name")]
        [DataMember]
        public string PracticeName
        {
            get { return _practiceName; }
            set { _practiceName = value; }
        }

        /// <summary>
        /// Enrollement status of the portal login
        /// </summary>
        [Column("enrollment_status")]
        [DataMember]
        public int EnrollmentStatus
        {
            get { return _enrollmentStatus; }
            set { _enrollmentStatus = value; }
        }
        #endregion

        #endregion
    }
}
