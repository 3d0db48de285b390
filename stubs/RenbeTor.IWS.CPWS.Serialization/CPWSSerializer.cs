// Stand-in for the workstation's test serializer (RenbeTor.IWS.CPWS.Serialization): the patient, test
// and user of an export, in the form XmlSerializer writes as the export's XML file.
using System;
using CcBase;

namespace RenbeTor.IWS.CPWS.Serialization
{
    public class CPWSSerializer : IDisposable
    {
        public CPWSSerializer()
        {
        }

        public CPWSSerializer(PatientClass Patient, ITest Test, UserClass User, string ImageFile)
        {
            PatientNumber = Patient.Number;
            PatientLastName = Patient.Last;
            PatientFirstName = Patient.First;
            TestId = ((IPersistent2)Test).GetIdAsString();
            TestType = Test.TestType.ToString();
            TestDateTime = Test.DateTime;
            Confirmed = Test.Confirmed();
            UserName = User == null ? null : User.Name;
            this.ImageFile = ImageFile;
        }

        public string PatientNumber { get; set; }
        public string PatientLastName { get; set; }
        public string PatientFirstName { get; set; }
        public string TestId { get; set; }
        public string TestType { get; set; }
        public DateTime TestDateTime { get; set; }
        public bool Confirmed { get; set; }
        public string UserName { get; set; }
        public string ImageFile { get; set; }

        public void Dispose()
        {
        }
    }
}
