/*
 * Bundles the practice and state lists into one data contract. It does not implement
 * IExtensibleDataObject, so undeclared incoming members are discarded.
 */
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Enrollment
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public class PatientInitatedEnrollmentData
    {
        [DataMember]
        public MasterData.Practice[] PracticeList { get; set; }

        [DataMember]
        public MasterData.State[] StateList { get; set; }
    }
}
