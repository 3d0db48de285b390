/*
 * Builds a PRPA_IN201301UV02 request, the HL7 patient-registry-add message, from a
 * CreateOrUpdatePatientRequestBo. The message builder first adds header, sender and receiver.
 * SetControlAct then attaches a control act carrying a registration event. Its custodian is the
 * assigning authority taken from the request's patient ids, and its subject patient comes from the
 * patient mapper.
 */
using System;
using System.Linq;
using GalraNo.Hie.Model.PatientServices.Server;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using PRPA_IN201301UV02MFMI_MT700701UV01ControlActProcess = GalraNo.Hie.ExternalServiceTypes.Hl7.PRPA_IN201301UV02MFMI_MT700701UV01ControlActProcess;
using PRPA_MT201301UV02Patient = GalraNo.Hie.ExternalServiceTypes.Hl7.PRPA_MT201301UV02Patient;
using CD = GalraNo.Hie.ExternalServiceTypes.Hl7.CD;
using II = GalraNo.Hie.ExternalServiceTypes.Hl7.II;
using COCT_MT090003UV01AssignedEntity = GalraNo.Hie.ExternalServiceTypes.Hl7.COCT_MT090003UV01AssignedEntity;
using MFMI_MT700701UV01Custodian = GalraNo.Hie.ExternalServiceTypes.Hl7.MFMI_MT700701UV01Custodian;
using DomainPatientIdBo = GalraNo.Hie.Core.BusinessObjects.DomainPatientIdBo;
using PRPA_IN201301UV02MFMI_MT700701UV01RegistrationEvent = GalraNo.Hie.ExternalServiceTypes.Hl7.PRPA_IN201301UV02MFMI_MT700701UV01RegistrationEvent;
using PRPA_IN201301UV02MFMI_MT700701UV01Subject1 = GalraNo.Hie.ExternalServiceTypes.Hl7.PRPA_IN201301UV02MFMI_MT700701UV01Subject1;
using PRPA_IN201301UV02MFMI_MT700701UV01Subject2 = GalraNo.Hie.ExternalServiceTypes.Hl7.PRPA_IN201301UV02MFMI_MT700701UV01Subject2;

namespace GalraNo.Hie.PatientServices.Core.Mappers.Hl7
{
    public class PrpaIn201301Uv02RequestMapper : NullAwareMapper<CreateOrUpdatePatientRequestBo, PrpaIn201301Uv02Request>
    {
        private IMapper<Hie.Model.PatientServices.Patient, PRPA_MT201301UV02Patient> patientMapper;

        /// <summary>
        /// The mapper is stored as given. The parameterless constructor supplies
        /// PRPA_MT201301UV02PatientMapper.
        /// </summary>
        public PrpaIn201301Uv02RequestMapper(IMapper<Hie.Model.PatientServices.Patient, PRPA_MT201301UV02Patient> patientMapper)
        {
            this.patientMapper = patientMapper;
        }

        public PrpaIn201301Uv02RequestMapper()
            : this(new PRPA_MT201301UV02PatientMapper())
        {           
        }

        protected override PrpaIn201301Uv02Request MapInternal(CreateOrUpdatePatientRequestBo source)
        {
            // Header, sender and receiver are added in that chained order, and Message returns the
            // object being built.
            var request = new PrpaIn201301Uv02Request
            {   
                PRPA_IN201301UV02 = new Hl7MessageBuilder<PRPA_IN201301UV02>(source)
                    .AddHeaderInfo()
                    .AddSender<MCCI_MT000100UV01Sender, MCCI_MT000100UV01Device>()
                    .AddReceiver<MCCI_MT000100UV01Receiver, MCCI_MT000100UV01Device>()
                    .Message
            };

            // Must run after the message exists, since it writes controlActProcess onto that same
            // message object.
            SetControlAct(request.PRPA_IN201301UV02, source);

            return request;
        }

        private void SetControlAct(PRPA_IN201301UV02 message, CreateOrUpdatePatientRequestBo source)
        {
            // Picks the first entry that is non-null, has an AssigningAuthority, and has a
            // non-empty Oid. For example, ids [null, {AssigningAuthority null}, {Oid "A"}] choose
            // the third. A null PatientIds list makes FirstOrDefault throw.
            var assigningAuthority = source.PatientIds.FirstOrDefault(pi => pi != null && pi.AssigningAuthority != null && !String.IsNullOrEmpty(pi.AssigningAuthority.Oid));
            if (assigningAuthority == null)
            {
                // Thrown before any control act is attached, so the message is never returned
                // without a custodian.
                throw new System.Exception("Unknown custodian");
            }
            // The class code, mood code, trigger event code and its code system are fixed values,
            // the same for every request.
            var cp = new PRPA_IN201301UV02MFMI_MT700701UV01ControlActProcess
            {
                classCode = ActClassControlAct.CACT,
                moodCode = x_ActMoodIntentEvent.EVN,
                code = new CD
                {
                    code = "PRPA_TE201301UV02",
                    codeSystem = "2.16.840.1.113883.1.6"
                },
                subject = new[]
                {
                    new PRPA_IN201301UV02MFMI_MT700701UV01Subject1
                    {
                        typeCode = "SUBJ",
                        registrationEvent = new PRPA_IN201301UV02MFMI_MT700701UV01RegistrationEvent
                        {
                            classCode = "REG",
                            moodCode = "EVN",
                            id = new[] { new II { nullFlavor = "NA" } },
                            statusCode = new CS { code = "active" },
                            subject1 = new PRPA_IN201301UV02MFMI_MT700701UV01Subject2
                            {
                                typeCode = ParticipationTargetSubject.SBJ,
                                
                                patient = new PRPA_MT201301UV02Patient()
                            },
                            custodian = new MFMI_MT700701UV01Custodian()
                            {
                                assignedEntity = new COCT_MT090003UV01AssignedEntity()
                                {
                                    classCode = "ASSIGNED",
                                    id = new[]
                                    {
                                        new II {root = assigningAuthority.AssigningAuthority.Oid}
                                    }
                                }
                            }
                        }
                    }
                }
            };

            // The mapped patient replaces the empty PRPA_MT201301UV02Patient set in the
            // initializer. Index 0 is the only subject in the array.
            cp.subject[0].registrationEvent.subject1.patient = patientMapper.Map(source.Patient);

            // Attached last, so the message gets a control act only when the patient mapping has
            // completed.
            message.controlActProcess = cp;
        }
    }
}
