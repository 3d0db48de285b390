/*
 * Maps a merge request: the base mapper builds the common request, then the identifier of the
 * patient being replaced is attached as PriorPatientId. That id is read along a single path
 * through the message. It uses only the first subject, then its first replacementOf, then the
 * prior registration's subject and its registered role. Any missing link leaves PriorPatientId
 * null rather than throwing.
 */
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Model.PatientServices;
using GalraNo.Hie.Model.PatientServices.Server;
using GalraNo.Hie.PatientServices.Core.Mappers.Hl7;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Model
{
    public class MergePatientRequestBoMapper : BasePatientRequestBoMapper<MergePatientRequestBo>
    {
        public MergePatientRequestBoMapper() : this(new PatientMapper())
        {
        }

        public MergePatientRequestBoMapper(IMapper<IHl7PatientWithDemographics, Patient> patientBoMapper) : base(patientBoMapper)
        {
        }

        protected override MergePatientRequestBo MapInternal(IHl7MessageWithControlAct source)
        {
            // The base mapping must run first, because it creates the object that receives the
            // prior id.
            var res = base.MapInternal(source);
            var priorPatientId = GetPriorPatientIdsFromRequest(source);
            res.PriorPatientId = priorPatientId;
            return res;
        }

        private static DomainPatientIdBo GetPriorPatientIdsFromRequest(IHl7MessageWithControlAct request)
        {
            DomainPatientIdBo priorPatientId = null;
            var controlActProcess = request.ControlActProcess;
            // Each null or empty check guards the next dereference in the chain. Without them, a
            // message lacking a replacementOf section would throw instead of producing a null
            // prior id.
            if (controlActProcess != null &&
                    !controlActProcess.Subject.IsNullOrEmpty() &&
                    controlActProcess.Subject[0].RegistrationEvent != null &&
                    !controlActProcess.Subject[0].RegistrationEvent.ReplacementOf.IsNullOrEmpty() &&
                    controlActProcess.Subject[0].RegistrationEvent.ReplacementOf[0].PriorRegistration != null &&
                    controlActProcess.Subject[0].RegistrationEvent.ReplacementOf[0].PriorRegistration.Subject1 != null &&
                    controlActProcess.Subject[0].RegistrationEvent.ReplacementOf[0].PriorRegistration.Subject1.PriorRegisteredRole != null)
            {
                // A null Id array is replaced by an empty one, so FirstOrDefault returns null.
                // Because Select is lazy, only the first identifier is ever converted.
                priorPatientId = (controlActProcess.Subject[0].RegistrationEvent.ReplacementOf[0].PriorRegistration
                    .Subject1.PriorRegisteredRole.Id ?? new II[0]).Select(e => e.ToDomainPatientId()).FirstOrDefault();
            }
            return priorPatientId;
        }
    }
}
