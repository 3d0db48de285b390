/*
 * Links an account and a person to one practice, with the practice name and an integer status
 * whose values are not defined here. Unlike the chart records, it carries no column mappings.
 */
using System;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.MasterData
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class AccountPractice : IExtensibleDataObject
    {
        public ExtensionDataObject ExtensionData { get; set; }

        [DataMember]
        public Guid AccountId { get; set; }

        [DataMember]
        public Guid PersonId { get; set; }

        [DataMember]
        public Guid PracticeId { get; set; }

        [DataMember]
        public string PracticeName { get; set; }

        [DataMember]
        public int Status { get; set; }
    }
}
