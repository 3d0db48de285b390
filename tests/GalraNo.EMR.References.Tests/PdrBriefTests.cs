using System;
using System.Net;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.Medication;
using GalraNo.EMR.Data.Medication.ERx;
using GalraNo.EMR.ExternalReferences.PDR;
using PDR.ProductLookup;
using Xunit;

namespace GalraNo.EMR.References.Tests
{
    /// <summary>The PDR drug-information stand-in on 127.0.0.1, named by the PDR_SERVICE_URL setting.</summary>
    public sealed class PdrHub : IDisposable
    {
        public PdrHub()
        {
            Server = new ProductLookupServer(0);
            Database.SetConfig("PDR_SERVICE_URL", Server.Url);
            Database.SetConfig("PDR_PARTNER_ID", "PARTNER88");
            Database.SetConfig("PDR_LICENSE_KEY", null);
            Database.SetConfig("LDM_DEFAULT_LOCATION_ID", null);
        }

        public ProductLookupServer Server { get; private set; }

        public void Dispose()
        {
            Server.Dispose();
        }
    }

    /// <summary>088: the PDR BRIEF lookup of a prescribed drug, built from the medication, patient and provider.</summary>
    [Collection("References database")]
    public class PdrBriefTests : IClassFixture<PdrHub>
    {
        private readonly PdrHub m_Hub;

        public PdrBriefTests(PdrHub hub)
        {
            m_Hub = hub;
            Database.SetConfig("PDR_SERVICE_URL", hub.Server.Url);
        }

        private static PDRBRIEFRequest RequestFor(string ndc, PatientData.GENDER gender)
        {
            var medication = new MedicationData { Id = Guid.NewGuid(), NdcId = ndc, Quantity = "30", Refills = 1 };
            var patient = new PatientData { PersonId = "P-88", FirstName = "Ann", LastName = "Lee", DateOfBirth = DateTime.Today.AddYears(-40).AddDays(1), Gender = gender };
            var provider = new ProviderData { Id = Database.ProviderId, EnterpriseId = Database.Enterprise, PracticeId = Database.Practice };
            return new PDRBRIEFRequest
            {
                Medication = medication,
                TermType = PDRBRIEFFDBTermType.NDC,
                Ndc = medication.NdcId,
                Mode = PDRBRIEFMode.Inline,
                UserId = "9001",
                ProviderId = provider.Id.ToString(),
                EnterpriseId = provider.EnterpriseId,
                PracticeId = provider.PracticeId,
                PatientId = patient.PersonId,
                PatientDateOfBirth = patient.DateOfBirth,
                PatientGender = patient.Gender
            };
        }

        [Fact]
        public void Lookup_SendsTheDrugPrescriberAndPatient_AndReadsTheHubsRefusalOfTheLicenceKey()
        {
            var request = RequestFor("00093714656", PatientData.GENDER.FEMALE);

            PDRHubResponse response = new PDRBRIEFManager().GetHubResponse(request);

            // The stand-in accepts no licence key: its answer names what the request carried.
            Assert.Equal(ProductLookupServer.C_LICENSE_REFUSED, response.StatusCode);
            Assert.Contains("partner PARTNER88", response.StatusMessage);
            Assert.Contains("NDC 00093714656 for npi " + Database.Npi + ", patient P-88, age 39, gender F, institution Main St Clinic", response.StatusMessage);
            Assert.Empty(response.Coupons);
            Assert.Null(response.BRIEFHtml);
            Assert.Equal("Y", request.IsPrescriberFlag);
            Assert.Equal("62629", request.ZipCode);
        }

        [Fact]
        public void Lookup_WithoutTheDrugsTermCode_FailsBeforeAnyCall_AndAnUnknownGenderIsSentBlank()
        {
            Assert.Throws<Exception>(() => new PDRBRIEFManager().GetHubResponse(RequestFor("", PatientData.GENDER.MALE)));

            PDRHubResponse response = new PDRBRIEFManager().GetHubResponse(RequestFor("00093714656", PatientData.GENDER.UNKNOWN));
            Assert.Contains("gender , institution", response.StatusMessage);
        }

        [Fact]
        public void Lookup_WhenTheHubCannotBeReached_TheNetworkErrorReachesTheCaller()
        {
            Database.SetConfig("PDR_SERVICE_URL", "http://127.0.0.1:9");
            Assert.Throws<WebException>(() => new PDRBRIEFManager().GetHubResponse(RequestFor("00093714656", PatientData.GENDER.MALE)));
        }
    }
}
