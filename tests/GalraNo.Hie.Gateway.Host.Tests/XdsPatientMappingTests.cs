using GalraNo.Hie.Gateway.XdsClientServices.Mappers;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using Xunit;

namespace GalraNo.Hie.Gateway.Host.Tests
{
    public class XdsPatientMappingTests
    {
        /// <summary>
        /// A document's source patient information without an address (no PID-11), read as the XDR demographics check
        /// reads it: the patient is mapped with its name and an empty address.
        /// </summary>
        [Fact]
        public void SourcePatientInfoWithoutAnAddressMapsToAPatientWithAnEmptyAddress()
        {
            var patient = new XdsPatientDtoMapper().Map(new[] { "PID-5|Everyman^Adam^^^", "PID-7|19800102", "PID-8|M" });

            XdsPatientBo bo = new XdsPatientMapperBo().Map(patient);

            Assert.Equal("Everyman", bo.LastName);
            Assert.NotNull(bo.Address);
            Assert.Null(bo.Address.City);
        }
    }
}
