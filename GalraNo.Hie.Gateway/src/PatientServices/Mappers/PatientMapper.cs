/*
 * Takes the single patient from a PIX supplier result and converts it to the contract Patient DTO.
 */
#region

using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Core;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class PatientMapper : IMapper<PixSupplierResultsBo, Patient>
    {
        private readonly PatientBoToPatientDtoMapper patientDtoMapper = new PatientBoToPatientDtoMapper();

        public Patient Map(PixSupplierResultsBo source)
        {
            var result = new Patient();

            // If the result holds no patient, an empty Patient is returned rather than null.
            if (source.Patient == null)
                return result;

            return patientDtoMapper.Map(source.Patient);
        }
    }
}
