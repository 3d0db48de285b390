/*
 * Turns a patient merge request into an HL7 v3 PRPA_IN201304UV02 message. MapInternal has a
 * generic builder fill the header, sender and receiver, keeps whatever interaction id the builder
 * sets, and then calls SetControlAct. SetControlAct first picks a custodian from the request's
 * patient ids, throwing if none has an assigning authority OID. It then builds a registration
 * event for the remaining patient, using the injected patient mapper. A replacementOf entry names
 * the prior patient id being replaced, and the finished control act is attached to the message
 * last.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    using System;
    using System.Linq;

    using GalraNo.Hie.Core;
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Hie.ExternalServiceTypes.Hl7;
    using GalraNo.Hie.Model.PatientServices.Server;

    public class PrpaIn201304Uv02RequestMapper : NullAwareMapper<MergePatientRequestBo, PrpaIn201304Uv02Request>
    {
        /// <summary>
        /// Maps the domain patient to the PRPA_MT201303UV02 patient element; the default
        /// constructor supplies PRPA_MT201304UV02PatientMapper, which produces that 201303 type.
        /// </summary>
        private readonly IMapper<Hie.Model.PatientServices.Patient, PRPA_MT201303UV02Patient> patientMapper;

        public PrpaIn201304Uv02RequestMapper(IMapper<Hie.Model.PatientServices.Patient, PRPA_MT201303UV02Patient> patientMapper)
        {
            this.patientMapper = patientMapper;
        }

        public PrpaIn201304Uv02RequestMapper()
            : this(new PRPA_MT201304UV02PatientMapper())
        {
        }

        /// <summary>
        /// Unlike the create-or-update mapper, no interaction id is overridden here, so the
        /// builder's value stands.
        /// </summary>
        protected override PrpaIn201304Uv02Request MapInternal(MergePatientRequestBo source)
        {
            var request = new PrpaIn201304Uv02Request
            {
                PRPA_IN201304UV02 =
                    new Hl7MessageBuilder<PRPA_IN201304UV02>(source)
                    .AddHeaderInfo()
                    .AddSender<MCCI_MT000100UV01Sender, MCCI_MT000100UV01Device>()
                    .AddReceiver<MCCI_MT000100UV01Receiver, MCCI_MT000100UV01Device>()
                    .Message
            };

            this.SetControlAct(request.PRPA_IN201304UV02, source);

            return request;
        }

        /// <summary>
        /// The custodian is resolved before anything is built, so a request without one fails early
        /// and the message is left with no control act.
        /// </summary>
        private void SetControlAct(PRPA_IN201304UV02 message, MergePatientRequestBo source)
        {
            // Null entries and entries whose authority has a null or empty OID are skipped; given
            // ids X (no authority) then Y (OID 1.2) then Z (OID 1.3), Y's OID becomes the
            // custodian and Z is ignored.
            var assigningAuthorityRegistrar = source.PatientIds.FirstOrDefault(pi => pi != null && pi.AssigningAuthority != null && !string.IsNullOrEmpty(pi.AssigningAuthority.Oid));
            if (assigningAuthorityRegistrar == null)
            {
                // A plain Exception is thrown, so callers can only catch it by the base type or by
                // its message.
                throw new Exception("Unknown custodian");
            }

#pragma warning disable 612
            var controlActProcess = new PRPA_IN201304UV02MFMI_MT700701UV01ControlActProcess
            {
                classCode = ActClassControlAct.CACT,
                moodCode = x_ActMoodIntentEvent.EVN,
                subject = new[]
                              {
                                  new PRPA_IN201304UV02MFMI_MT700701UV01Subject1
                                      {
                                          typeCode = "SUBJ",
                                          registrationEvent = new PRPA_IN201304UV02MFMI_MT700701UV01RegistrationEvent
                                                                  {
                                                                      classCode = "REG",
                                                                      moodCode = "EVN",
                                                                      id = new[] {new II {nullFlavor = "NA"}},
                                                                      statusCode = new CS {code = "active"},
                                                                      subject1 = new PRPA_IN201304UV02MFMI_MT700701UV01Subject2
                                                                                     {
                                                                                         typeCode = ParticipationTargetSubject.SBJ,
                                                                                         patient = new PRPA_MT201303UV02Patient()
                                                                                     },
                                                                      custodian = new MFMI_MT700701UV01Custodian
                                                                                      {
                                                                                          assignedEntity = new COCT_MT090003UV01AssignedEntity
                                                                                                               {
                                                                                                                   classCode = "ASSIGNED",
                                                                                                                   id = new[] { new II { root = assigningAuthorityRegistrar.AssigningAuthority.Oid } }
                                                                                                               }
                                                                                      }
                                                                  }
                                      }
                              }
            };
#pragma warning restore 612

            var hl7Message = controlActProcess;
            // The placeholder patient is replaced by the mapped one; unlike the create-or-update
            // mapper, its identifiers are not filtered against the request's patient ids.
            hl7Message.subject[0].registrationEvent.subject1.patient = this.patientMapper.Map(source.Patient);
            // replacementOf records the merge as a single RPLC entry whose prior registration
            // names the patient record being replaced.
            hl7Message.subject[0].registrationEvent.replacementOf = new[] { new MFMI_MT700701UV01ReplacementOf() };
            hl7Message.subject[0].registrationEvent.replacementOf[0].typeCode = "RPLC";
            hl7Message.subject[0].registrationEvent.replacementOf[0].priorRegistration = new MFMI_MT700701UV01PriorRegistration
                                                                                      {
                                                                                          classCode = "REG",
                                                                                          moodCode = "EVN",
                                                                                          subject1 = new MFMI_MT700701UV01Subject3
                                                                                                         {
                                                                                                             typeCode = ParticipationTargetSubject.SBJ,
                                                                                                             priorRegisteredRole = new MFMI_MT700701UV01PriorRegisteredRole
                                                                                                                                   {
                                                                                                                                       classCode = "PAT",
                                                                                                                                       id = new[] { new II { root = source.PriorPatientId.AssigningAuthority.Oid, extension = source.PriorPatientId.PatientId } }
                                                                                                                                   }
                                                                                                         }
                                                                                      };

            // Attached last, after the replacement details, so the message only ever carries the
            // control act in complete form.
            message.controlActProcess = hl7Message;
        }
    }
}
