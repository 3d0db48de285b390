using GalraNo.Hie.Core;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class XdsPatientMapperBo : NullAwareMapper<XdsPatient, XdsPatientBo>
    {
        /// <summary>
        /// Null sources are handled by the base class, and a null Address on a non-null patient
        /// maps to an empty one here, like the reverse mapper.
        /// </summary>
        protected override XdsPatientBo MapInternal(XdsPatient source)
        {
            return new XdsPatientBo(source.Id, source.FirstName, source.LastName, source.BirthDate, source.GenderCode,
                new AddressBo
                    {
                        AddressLine = source.Address?.AddressLine,
                        City = source.Address?.City,
                        Country = source.Address?.Country,
                        State = source.Address?.State,
                        ZipCode = source.Address?.ZipCode
                    });
        }
    }
}
