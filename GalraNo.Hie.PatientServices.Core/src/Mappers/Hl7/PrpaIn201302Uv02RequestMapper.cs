/*
 * Turns a create-or-update patient request into an HL7 v3 PRPA_IN201302UV02 patient revise
 * message. MapInternal has a generic builder fill the header, sender and receiver, overrides the
 * interaction id, then hands off to SetControlAct. SetControlAct builds a control act around a
 * registration event whose patient comes from the injected patient mapper. It then cuts the mapped
 * patient's identifiers down to those whose root matches an assigning authority OID in the
 * request's patient ids. Last, it adds a custodian taken from the patient's identities and
 * attaches the finished control act to the message.
 */
namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    using System.Linq;

    using GalraNo.Hie.Core;
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Hie.ExternalServiceTypes.Hl7;
    using GalraNo.Hie.Model.PatientServices;
    using GalraNo.Hie.Model.PatientServices.Server;

    public class PrpaIn201302Uv02RequestMapper : NullAwareMapper<CreateOrUpdatePatientRequestBo, PrpaIn201302Uv02Request>
    {
        /// <summary>
        /// Turns the domain patient into the HL7 patient element for the registration event;
        /// SetControlAct later filters and replaces that element's id array, so the mapper's output
        /// object is changed after it is returned.
        /// </summary>
        private readonly IMapper<Patient, PRPA_MT201302UV02Patient> patientMapper;

        public PrpaIn201302Uv02RequestMapper(IMapper<Patient, PRPA_MT201302UV02Patient> patientMapper)
        {
            this.patientMapper = patientMapper;
        }

        /// <summary>
        /// The default wiring uses PRPA_MT201302UV02PatientMapper; the other constructor accepts
        /// any mapper with the same source and target types.
        /// </summary>
        public PrpaIn201302Uv02RequestMapper()
            : this(new PRPA_MT201302UV02PatientMapper())
        {
        }

        /// <summary>
        /// Order matters: the builder must produce the message first, because both the interaction
        /// id override and SetControlAct write into request.PRPA_IN201302UV02 and would fail on a
        /// null message.
        /// </summary>
        protected override PrpaIn201302Uv02Request MapInternal(CreateOrUpdatePatientRequestBo source)
        {
            var request = new PrpaIn201302Uv02Request
            {
                PRPA_IN201302UV02 =
                    new Hl7MessageBuilder<PRPA_IN201302UV02>(source)
                    .AddHeaderInfo()
                    .AddSender<MCCI_MT000100UV01Sender, MCCI_MT000100UV01Device>()
                    .AddReceiver<MCCI_MT000100UV01Receiver, MCCI_MT000100UV01Device>()
                    .Message
            };

            // The builder gives every add-or-update request the add interaction id; this message
            // is the revise one.
            request.PRPA_IN201302UV02.interactionId = Hl7Codes.InteractionId.UpdateRequest;

            this.SetControlAct(request.PRPA_IN201302UV02, source);

            return request;
        }

        /// <summary>
        /// Builds the whole control act as a detached object and attaches it to the message only at
        /// the end, with fixed control-act values (CACT, EVN and the PRPA_TE201302UV02 trigger
        /// event code).
        /// </summary>
        private void SetControlAct(PRPA_IN201302UV02 message, CreateOrUpdatePatientRequestBo source)
        {
#pragma warning disable 612
            var controlActProcess = new PRPA_IN201302UV02MFMI_MT700701UV01ControlActProcess
                                    {
                                        classCode = ActClassControlAct.CACT,
                                        moodCode = x_ActMoodIntentEvent.EVN,
                                        code = new CD { code = "PRPA_TE201302UV02", codeSystem = "2.16.840.1.113883.1.6" },
                                        subject = new[]
                                                  {
                                                      new PRPA_IN201302UV02MFMI_MT700701UV01Subject1
                                                      {
                                                          typeCode = "SUBJ",
                                                          registrationEvent = new PRPA_IN201302UV02MFMI_MT700701UV01RegistrationEvent
                                                                                {
                                                                                    classCode = "REG",
                                                                                    moodCode = "EVN",
                                                                                    id = new[] 
                                                                                         { 
                                                                                             new II 
                                                                                             { 
                                                                                                 // The registration event has no identifier of its
                                                                                                 // own, so its single id carries only the null flavor
                                                                                                 // NA instead of a root.
                                                                                                 nullFlavor = "NA" 
                                                                                             } 
                                                                                         },
                                                                                    statusCode = new CS { code = "active" },
                                                                                    subject1 = new PRPA_IN201302UV02MFMI_MT700701UV01Subject2
                                                                                               {
                                                                                                   patient = new PRPA_MT201302UV02Patient()
                                                                                               }
                                                                                }
                                                      }
                                                  }
                                    };
#pragma warning restore 612

            var hl7Message = controlActProcess;
            // The empty patient from the initializer is replaced here; source.Patient feeds both
            // this mapping and the custodian lookup below.
            hl7Message.subject[0].registrationEvent.subject1.patient = this.patientMapper.Map(source.Patient);
            
            var ids = hl7Message.subject[0].registrationEvent.subject1.patient.id;
            var allDefinedPatientOids = ids.Select(id => id.root);
            // Request ids without an assigning authority are skipped, so they can never keep a
            // mapped identifier.
            var patientPatientOids = source.PatientIds.Where(id1 => id1.AssigningAuthority != null).Select(id1 => id1.AssigningAuthority.Oid);
            // Except returns the distinct roots found on the mapped patient but absent from the
            // request; for example mapped roots A, B, A, C against request authorities A and C
            // give just B, so both A entries and C survive the filter.
            var irrelevantOids = allDefinedPatientOids.Except(patientPatientOids);
            
            //Filter out other patient ids
#pragma warning disable 612
            var filteredpatientIds = ids.Where(id => !irrelevantOids.Any(io => io.Equals(id.root)));
#pragma warning restore 612
            // ToArray runs the lazy queries over the id array read earlier, before this property
            // is overwritten, so the filter never reads its own output.
            hl7Message.subject[0].registrationEvent.subject1.patient.id = filteredpatientIds.ToArray();

            // The custodian is added after the patient, and its id root comes from the patient's
            // identities rather than from the request's patient ids used for the filter above.
            hl7Message.subject[0].registrationEvent.custodian = new MFMI_MT700701UV01Custodian
                                                                {
                                                                    typeCode = "CST",
                                                                    assignedEntity = new COCT_MT090003UV01AssignedEntity
                                                                                     {
                                                                                         classCode = "ASSIGNED",
                                                                                         id = new[]
                                                                                              {
                                                                                                  new II
                                                                                                  {
                                                                                                      // The first active identity from a PIX manager
                                                                                                      // domain with a non-empty OID is used; if none
                                                                                                      // matches, root is left null.
                                                                                                      root = source.Patient.PatientIdentities.Where(
                                                                                                          pi => pi.Active && pi.IdentitySource != null
                                                                                                          && pi.IdentitySource.PixManagerDomainInd 
                                                                                                          && !string.IsNullOrEmpty(pi.AssigningAuthorityOid)).Select(pi => pi.AssigningAuthorityOid).FirstOrDefault()
                                                                                                  }
                                                                                              }
                                                                                     }
                                                                };

            // Attaching last means the message gets its control act only once the filtered ids and
            // the custodian are in place.
            message.controlActProcess = hl7Message;
        }
    }
}
