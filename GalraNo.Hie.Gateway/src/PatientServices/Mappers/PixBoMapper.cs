/*
 * Builds a PIX business object from a contract patient filter, carrying only the name, sex,
 * birthday, SSN and the two patient ids. Address and contact fields are not copied.
 */
#region

using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Core;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class PixBoMapper : IMapper<PatientFilter, PixBo>
    {
        public PixBo Map(PatientFilter source)
        {
            // As in the PDQ mapper, the nested initializer fills the filter that PixBo already
            // holds. The internal id is trimmed when it is non-null.
            var result = new PixBo
                         {
                             PatientFilter =
                                             {
                                                 NameInfo = new NameInfoBoMapper().Map(source),
                                                 Sex = source.Sex,
                                                 Birthday = source.Birthday,
                                                 Ssn = source.SSN,
                                                 ExternalPatientId = source.ExternalPatientId,
                                                 InternalPatientId =
                                                     source.InternalPatientId != null ?  source.InternalPatientId.Trim() : source.InternalPatientId
                                             }
                         };

            return result;
        }
    }
}
