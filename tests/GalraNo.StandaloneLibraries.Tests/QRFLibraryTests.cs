using System;
using QRFLibrary;
using Xunit;

namespace GalraNo.StandaloneLibraries.Tests
{
    public class QRFLibraryTests
    {
        static MPIProxy Loopback()
        {
            var proxy = new MPIProxy();
            proxy.Connect("internal_test_mode");
            return proxy;
        }

        [Fact]
        public void LoopbackFindPatientMatchesEveryGivenCriterion()
        {
            var proxy = Loopback();

            PatientCollection bradys = proxy.FindPatient(new PatientFilter { LastName = "brady" }, 1);
            Assert.Equal(2, bradys.Count);

            PatientCollection tom = proxy.FindPatient(new PatientFilter { LastName = "Brady", Sex = "m", Birthday = new DateTime(1974, 4, 1) }, 1);
            Assert.Single(tom);
            Assert.Equal("11111112", tom[0].ExternalId);

            Assert.Empty(proxy.FindPatient(new PatientFilter { LastName = "Brady", SSN = "000-00-0000" }, 1));
            Assert.Empty(proxy.FindPatient(new PatientFilter(), 1));
        }

        [Fact]
        public void LoopbackCreatePatientHandsOutTheNextExternalId()
        {
            var proxy = Loopback();

            Patient first = proxy.CreatePatient(new PatientFilter { LastName = "Doe", FirstName = "Jane", Sex = "F" }, 1);
            Patient second = proxy.GetPatientIdentifier(new PatientFilter { LastName = "Doe", FirstName = "John" }, 1);

            Assert.Equal("11111113", first.ExternalId);
            Assert.Equal("Jane", first.FirstName);
            Assert.Equal("11111114", second.ExternalId);
        }
    }
}
