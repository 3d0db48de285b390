/*
 * Carries one lab result row, with its panel, test, measurement, units, reference range and
 * abnormal flag, together with the patient's name parts and the practice, as a data contract for
 * the portal. Most properties carry an iFX Column attribute with a snake_case column name, while
 * PersonName carries none; each is a plain get and set with no checks. The type is declared in the
 * PHR namespace rather than one matching its folder, so callers refer to it through that
 * namespace. ExtensionData keeps undeclared XML elements across a read-then-write round trip.
 */
using System;
using System.Runtime.Serialization;
using iFX=GalraNo.iFX.Data.Entity;namespace GalraNo.PatientPortal.Contract.PHR
{
    [DataContract(Namespace = "http://www.galrano.example/PatientPortal")]
    public class LabResultsAll : IExtensibleDataObject
    {
        #region Instance Attributes
        /// <summary>
        /// Starts as null; DataContractSerializer sets it through the ExtensionData setter while
        /// reading.
        /// </summary>
        private ExtensionDataObject _extensionDataObject = null;

        private string _panelName;
        private Guid _labId;
        /// <summary>
        /// PersonName is serialized but has no Column attribute, unlike the separate first, middle
        /// and last name fields.
        /// </summary>
        private string _personName;
        private Guid _personId;
        private string _firstName;
        private string _middleName;
        private string _lastName;
        private string _practiceName;
        /// <summary>
        /// PracticeId is tagged with the column name nx_practice_id, not practice_id.
        /// </summary>
        private Guid _practiceId;
        private string _testName;
        /// <summary>
        /// TestDate is a string, so no date parsing or format check happens here; callers get
        /// whatever text was set.
        /// </summary>
        private string _testDate;
        /// <summary>
        /// Measure is text, not a number, so values pass through as set, with no unit conversion
        /// and no check against ReferenceRange.
        /// </summary>
        private string _measure;
        private string _units;
        private string _referenceRange;
        /// <summary>
        /// AbnormalFlag is free text; nothing here restricts it to a set of codes.
        /// </summary>
        private string _abnormalFlag;
        private string _comments;
        #endregion

        #region Properties
        /// <summary>
        /// Lab Panel Name
        /// </summary>
        [DataMember]
        [iFX::Column("panel_name")]
        public string PanelName { get { return _panelName; } set { _panelName = value; } }
        /// <summary>
        /// Lab Id
        /// </summary>
        [DataMember]
        [iFX::Column("lab_id")]
        public Guid LabId { get { return _labId; } set { _labId = value; } }
        /// <summary>
        /// Person Name
        /// </summary>
        [DataMember]
        public string PersonName { get { return _personName; } set { _personName = value; } }
        /// <summary>
        /// Person Id
        /// </summary>
        [DataMember]
        [iFX::Column("person_id")]
        public Guid PersonId { get { return _personId; } set { _personId = value; } }
        /// <summary>
        /// First Name
        /// </summary>
        [DataMember]
        [iFX::Column("first_name")]
        public string FirstName { get { return _firstName; } set { _firstName = value; } }
        /// <summary>
        /// Middle Name
        /// </summary>
        [DataMember]
        [iFX::Column("middle_name")]
        public string MiddleName { get { return _middleName; } set { _middleName = value;} }
        /// <summary>
        /// Last Name
        /// </summary>
        [DataMember]
        [iFX::Column("last_name")]
        public string LastName { get { return _lastName; } set { _lastName = value; } }
        /// <summary> 
        /// Practice Name
        /// </summary>
        [DataMember]
        [iFX::Column("practice_name")]
        public string PracticeName { get { return _practiceName; } set { _practiceName = value; } }
        /// <summary>
        /// Practice Id
        /// </summary>
        [DataMember]
        [iFX::Column("nx_practice_id")]
        public Guid PracticeId { get { return _practiceId; } set { _practiceId = value; } }
        /// <summary>
        /// Test Name
        /// </summary>
        [DataMember]
        [iFX::Column("test_name")]
        public string TestName { get { return _testName; } set { _testName = value; } }
        /// <summary>
        /// Test Date
        /// </summary>
        [DataMember]
        [iFX::Column("test_date")]
        public string TestDate { get { return _testDate; } set { _testDate = value; } }
        /// <summary>
        /// Measurement
        /// </summary>
        [DataMember]
        [iFX::Column("measure")]
        public string Measure { get { return _measure; } set { _measure = value; } }
        /// <summary>
        /// Measurement units
        /// </summary>
        [DataMember]
        [iFX::Column("units")]
        public string Units { get { return _units; } set { _units = value; } }
        /// <summary>
        /// Reference Range
        /// </summary>
        [DataMember]
        [iFX::Column("reference_range")]
        public string ReferenceRange { get { return _referenceRange; } set { _referenceRange = value; } }
        /// <summary>
        /// Abnormal Flag
        /// </summary>
        [DataMember]
        [iFX::Column("abnormal_flag")]
        public string AbnormalFlag { get { return _abnormalFlag; } set { _abnormalFlag = value; } }
        /// <summary>
        /// Comments
        /// </summary>
        [DataMember]
        [iFX::Column("comments")]
        public string Comments { get { return _comments; } set { _comments = value; } }

        #endregion
        #region IExtensible
        /// <summary>
        /// See IExtensibleDataObject.ExtensionData
        /// </summary>
        public ExtensionDataObject ExtensionData
        {
            // Returns what the serializer stored, or null if nothing was ever set.
            get
            {
                return _extensionDataObject;
            }
            set
            {
                _extensionDataObject = value;
            }
        }

        #endregion
    }
}
