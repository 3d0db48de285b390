/*
 * Data contract pairing two Guid identifiers with a version name. IsReference=false writes each
 * instance in full without reference tracking, and ExtensionData keeps unknown members.
 */
namespace GalraNo.PatientPortal.Contract.PHR
{
    using System;
    using System.Runtime.Serialization;

    [DataContract(Namespace = "http://www.galrano.com/PatientPortal", IsReference = false)]
    public class ClientVersion : IExtensibleDataObject
    {
        #region IExtensibleDataObject Members

        public ExtensionDataObject ExtensionData { get; set; }

        #endregion

        [DataMember]
        public Guid EnterpriseId { get; set; }

        [DataMember]
        public Guid PracticeId { get; set; }

        [DataMember]
        public String ClientVersionName { get; set; }
    }
}
