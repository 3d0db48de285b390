/*
 * Carries an enrollment token's status, a temporary reset string and the person, practice and
 * enrollment Guids it ties together.
 */
#region Using Directive

using System;
using System.Runtime.Serialization;

#endregion

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class EnrollmentToken : IExtensibleDataObject
    {
        #region IExtensibleDataObject

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        #region Public Properties

        [DataMember]
        public EnrollmentTokenStatus EnrollTokenStatus { get; set; }

        /// <summary>
        /// The only string member, so it can be null, while the Guid members default to Guid.Empty.
        /// </summary>
        [DataMember]
        public string TempResetId { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public Guid PracticeId { get; set; }

        [DataMember]
        public Guid EnrollmentId { get; set; }

        #endregion
    }
}
