/*
 * Maps a create-or-update patient request through the shared base mapper and adds no fields of its
 * own. The parameterless constructor supplies a PatientMapper, and the other constructor lets
 * callers inject a patient mapper.
 */
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Server;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
    public class CreateUpdatePatientRequestBoMapper : BasePatientRequestBoMapper<CreateOrUpdatePatientRequestBo>
    {
        public CreateUpdatePatientRequestBoMapper() : this(new PatientMapper())
        {
        }

        public CreateUpdatePatientRequestBoMapper(IMapper<IHl7PatientWithDemographics, Patient> patientBoMapper)
            : base(patientBoMapper)
        {
        }
    }
}
