/*
 * Converts a patient-create request into the feed business object, mapping the nested patient
 * through a DTO-to-BO mapper and carrying over the message-id override.
 */
#region

using GalraNo.Hie.Gateway.Contracts.PatientServices.DataContracts;
using GalraNo.Hie.Core;


#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers
{
    public class PatientFeedMapper : IMapper<CreatePatientRequest, PatientFeedBo>
    {
        private readonly PatientDtoToPatientBoMapper patientMapper = new PatientDtoToPatientBoMapper();
        
        public PatientFeedBo Map(CreatePatientRequest source)
        {
            var result = new PatientFeedBo
            {
                Patient = patientMapper.Map(source.Patient),
                MessageId = source.MessageIdOverride ?? string.Empty
            };

            return result;
        }
    }
}
