/*
 * Converts an XDS patient business object into its contract. Id, names, birth date and gender go
 * through the constructor, and the address fields are copied one by one.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class XdsPatientMapper : IMapper<XdsPatientBo, XdsPatient>
    {
        public XdsPatient Map(XdsPatientBo source)
        {
            var result = new XdsPatient(source.Id, source.FirstName, source.LastName, source.BirthDate, source.GenderCode)
                            {
                                Address = source.Address != null
                                            ? new Address(source.Address.AddressLine, source.Address.City,
                                                            source.Address.State, source.Address.ZipCode,
                                                            source.Address.Country)
                                            : new Address()
                            };
            return result;
        }
    }
}
