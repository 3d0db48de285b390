using GalraNo.Hie.Model.PatientServices;
using Xunit;

namespace GalraNo.Hie.Tests
{
    public class HieModelTests
    {
        [Fact]
        public void PatientIdentity_GivesItsIdWithinTheSourcesAssigningAuthority()
        {
            var source = new IdentitySource { Name = "Clinic", Oid = "1.2.3.4" };
            var identity = new PatientIdentity { ExternalId = "MRN77", IdentitySource = source };

            var id = identity.DomainPatientId;

            Assert.Equal("MRN77", id.PatientId);
            Assert.Equal("1.2.3.4", id.AssigningAuthority.Oid);
            Assert.Equal("MRN77^^^&1.2.3.4&ISO", id.ToHl7String());
        }

        [Fact]
        public void Address_IsValidNeedsStreetCityAndPostalCode_IsEmptyIgnoresBlankCountry()
        {
            Assert.True(new Address { Country = new Country() }.IsEmpty);
            Assert.False(new Address { StreetAddress1 = "1 Main St", City = "Town" }.IsValid);
            Assert.True(new Address { StreetAddress1 = "1 Main St", City = "Town", PostalCode = "12345" }.IsValid);
        }
    }
}
