using System;
using System.Linq;
using System.Runtime.Serialization;
using System.ServiceModel;

using GalraNo.PatientPortal.Contract;
using GalraNo.iFX.Data.Entity;

namespace GalraNo.PatientPortal.Contract.MasterData
{
    /// <summary>
    /// The Column attributes map each property to a result column, and DataMember exposes it on the
    /// wire. Renaming a property affects the wire name, while the column binding follows the
    /// attribute string.
    /// </summary>
    [DataContract (Namespace="http://www.galrano.com/PatientPortal")]
    public class LockedPractice : IExtensibleDataObject 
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
            // The serializer stores members it does not recognise here and writes them back out.
            // This keeps data from newer senders when the object is round-tripped.
            get { return _extensionData; }
            set { _extensionData = value; }
        }
        /// <summary>
        /// Guid fields default to Guid.Empty when a column or member is missing. They are never
        /// null, so absence has to be checked against Guid.Empty.
        /// </summary>
        Guid _PersonId;
        Guid _PracticeId;
        string _PracticeName;
        string _FirstName;
        string _MiddleName;
        string _LastName;

        
       /// <summary>
        /// Gets or sets the PersonId for the Practice
       /// </summary>
        [Column("person_id")]
        [DataMember]
        public Guid PersonId
        {
            get { return _PersonId; }
            set { _PersonId = value; }
        }

        /// <summary>
        /// Gets or sets the PracticeId
        /// </summary>
        [Column("practice_id")]
        [DataMember]
        public Guid PracticeId
        {
            get { return _PracticeId; }
            set { _PracticeId = value; }
        }

        /// <summary>
        /// Gets or sets the Practice Name
        /// </summary>
        [Column("practice_name")]
        [DataMember]
        public string PracticeName
        {
            get { return _PracticeName; }
            set { _PracticeName = value; }
        }

        /// <summary>
        /// Gets or sets the first name of the locked user.
        /// </summary>
        [Column("first_name")]
        [DataMember]
        public string FirstName
        {
            get { return _FirstName; }
            set { _FirstName = value; }
        }
        /// <summary>
        /// Gets or sets the middle name of the locked user.
        /// </summary>
        [Column("middle_name")]
        [DataMember]
        public string MiddleName
        {
            get { return _MiddleName; }
            set { _MiddleName = value; }
        }
        /// <summary>
        /// Gets or sets the last name of the locked user
        /// </summary>
        [Column("last_name")]
        [DataMember]
        public string LastName
        {
            get { return _LastName; }
            set { _LastName = value; }
        }
        #endregion

    }

  
}
