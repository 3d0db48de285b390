/*
 * Pairs an array of people with an array of practices for data-contract serialization. It has no
 * ExtensionData, so elements this class does not define are dropped on read.
 */
using GalraNo.PatientPortal.Contract.Account;
using GalraNo.PatientPortal.Contract.MasterData;
using System.Runtime.Serialization;

namespace GalraNo.PatientPortal.Contract.Medication
{
    [DataContract(Namespace = "http://www.healthportal.example/PatientPortal")]
    public class DependentSelfDetails
    {
        [DataMember]
        public Person[] PatientAndDependent { get; set; }

        [DataMember]
        public Practice[] SelectedPatientPractice { get; set; }
    }
}
