/*
 * Groups the five Guids that link a person, practice, account, enrollment and grant into one
 * serializable contract object.
 */
#region Using Directive

using System;
using System.Runtime.Serialization;

#endregion

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PracticeEnrollmentData : IExtensibleDataObject
    {
        #region IExtensibleDataObject

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        /// <summary>
        /// Each Guid here is a non-nullable value type, so an unset one arrives as Guid.Empty.
        /// </summary>
        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public Guid PracticeId { get; set; }

        [DataMember]
        public Guid AccountId { get; set; }

        [DataMember]
        public Guid EnrollmentId { get; set; }

        [DataMember]
        public Guid GrantId { get; set; }
    }
}
