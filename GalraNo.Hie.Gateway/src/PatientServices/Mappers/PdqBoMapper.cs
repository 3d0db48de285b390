/*
 * Builds a PDQ business object from a contract patient filter. It copies demographics,
 * identifiers, address and contact fields, and it derives the name information through a separate
 * mapper that reads the whole filter.
 */
#region

using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Core;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class PdqBoMapper : IMapper<PatientFilter, PdqBo>
    {
        private readonly AddressDtoToAddressBoMapper addressMapper = new AddressDtoToAddressBoMapper();

        public PdqBo Map(PatientFilter source)
        {
            // PatientFilter = { ... } is a nested initializer with no new, so it sets properties
            // on the filter object that PdqBo already holds. PdqBo must create that object itself,
            // or this throws.
            var result = new PdqBo
                         {
                             PatientFilter =
                                             {
                                                 NameInfo = new NameInfoBoMapper().Map(source),
                                                 Sex = source.Sex,
                                                 Birthday = source.Birthday,
                                                 Ssn = source.SSN,
                                                 ExternalPatientId = source.ExternalPatientId,
                                                 InternalPatientId =
                                                     source.InternalPatientId != null ?  source.InternalPatientId.Trim() : source.InternalPatientId,
                                                 Address = addressMapper.Map(source.Address),
                                                 MothersMaidenName = source.MothersMaidenName,
                                                 HomePhone = source.HomePhone,
                                                 SecondHomePhone = source.SecondHomePhone,
                                                 WorkPhone = source.WorkPhone,
                                                 WorkExtension = source.WorkExtension,
                                                 MobilePhone = source.MobilePhone,
                                                 EmailAddress = source.EmailAddress
                                             }
                         };

            return result;
        }
    }
}
