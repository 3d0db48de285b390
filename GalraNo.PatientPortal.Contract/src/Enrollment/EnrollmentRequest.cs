using System;

using System.Runtime;
using System.Runtime.Serialization;
using System.ServiceModel;

using GalraNo.iFX.Contract;
using GalraNo.iFX.Contract.Serializable;

using GalraNo.PatientPortal.Contract.Entities;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    /// <summary>
    ///   Provides a data structure for a portal user to provide the information necessary in order to properly identify them in Community Management.
    /// </summary>
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class EnrollmentRequest : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members

        /// <summary>
        /// Keeps members from newer enrollment contract versions that this class does not declare.
        /// </summary>
        private ExtensionDataObject extensionData;

        /// <summary>
        ///   Specifies a data structure to which members not explicitly defined in the class that implements this interface can be added during deserialization.
        /// </summary>
        /// <returns>
        ///   The <see cref = "T:System.Runtime.Serialization.ExtensionDataObject" /> object that contains the information added to the class in past versions of the program.
        /// </returns>
        public ExtensionDataObject ExtensionData
        {
            get { return extensionData; }
            set { extensionData = value; }
        }

        #endregion

        /// <summary>
        /// Guid members default to Guid.Empty when missing from the message, so callers cannot tell
        /// an omitted id from an explicitly empty one.
        /// </summary>
        private Guid countryId;

        /// <summary>
        ///   Gets or sets the country to which the site belongs to.
        /// </summary>
        [DataMember]
        public Guid CountryId
        {
            get { return countryId; }
            set { countryId = value; }
        }

        /// <summary>
        /// The portal is enabled for this practice, so an empty id here leaves no practice to
        /// enable it for.
        /// </summary>
        private Guid practiceId;

        /// <summary>
        ///   Gets or sets the identifier assigned to the practice in which this portal is to be enabled.
        /// </summary>
        [DataMember]
        public Guid PracticeId
        {
            get { return practiceId; }
            set { practiceId = value; }
        }

        /// <summary>
        /// Like the other ids, this reads Guid.Empty rather than null when the sender leaves it
        /// out.
        /// </summary>
        private Guid enterpriseId;

        /// <summary>
        ///   Gets or sets the identifier assigned to the enterprise which hosting this site.
        /// </summary>
        [DataMember]
        public Guid EnterpriseId
        {
            get { return enterpriseId; }
            set { enterpriseId = value; }
        }
    }
}
