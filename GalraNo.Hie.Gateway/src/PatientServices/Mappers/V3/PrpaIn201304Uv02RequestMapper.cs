/*
 * Builds an HL7 v3 PRPA_IN201304UV02 patient-feed request from a patient business object and a PIX
 * v3 configuration. Map stores the configuration, uses a message builder for the transmission
 * wrapper, then fills the control act through a chain of private setters. Each setter creates one
 * nested element and hands it to the next: control act, subject, registration event, then the
 * patient subject, custodian and replacement-of branches, ending in the prior registration. The
 * current internal id goes on the active patient and the dropped internal id on the obsolete prior
 * registration, both rooted at the sending system's OID. Because config is an instance field set
 * inside Map, the setters only work during a Map call, and two Map calls running at once on one
 * instance would share it.
 */
using System.Data.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.ExternalServiceTypes.Messaging;
using GalraNo.Hie.ExternalServiceTypes.Serialization;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
    /// <summary>
    /// Maps a PatientFeedBo and a PixV3 configuration object to a v3 request
    /// </summary>
    public class PrpaIn201304Uv02RequestMapper : IMapper<MapComposite<PatientFeedBo, PixV3>, PrpaIn201304Uv02Request>
    {
        /// <summary>
        /// Created once in the constructor and reused by every Map call to turn the patient's
        /// NameInfo into HL7 person names.
        /// </summary>
        private readonly PNMapper hl7NameMapper;
        /// <summary>
        /// Assigned at the start of each Map call; SetRootValue and SetOrganization read the
        /// sending system and header settings from here.
        /// </summary>
        private PixV3 config;
        /// <summary>
        /// Replaced on each Map call and used there only to build the transmission wrapper.
        /// </summary>
        private Hl7V3MessageBuilder messageBuilder;

        /// <summary>
        /// CTOR
        /// </summary>
        public PrpaIn201304Uv02RequestMapper()
        {
            hl7NameMapper = new PNMapper();
        }

        /// <summary>
        /// Maps source object to corresponding request object
        /// </summary>
        /// <param name="composite">MapComposite (PatientFeedBo, PixV3)</param>
        /// <returns>Mapped object (v3 feed request)</returns>
        public PrpaIn201304Uv02Request Map(MapComposite<PatientFeedBo, PixV3> composite)
        {
            // Must be assigned before SetControlActWrapper runs, because the id and organization
            // setters further down the chain read this field.
            config = composite.Source2;
            PatientFeedBo srcData = composite.Source1;
            // The PatientFeed operation is passed to the builder together with the configuration.
            messageBuilder = new Hl7V3MessageBuilder(config, Hl7V3MessageBuilder.V3Operation.PatientFeed);

            // The transmission wrapper is keyed by the source message id.
            PrpaIn201304Uv02Request request = new PrpaIn201304Uv02Request
            {
                PRPA_IN201304UV02 = messageBuilder.BuildTransmissionWrapper<PRPA_IN201304UV02>(srcData.MessageId)
            };

            ((PRPA_IN201304UV02MCCI_MT000100UV01Message)request.PRPA_IN201304UV02).controlActProcess = new PRPA_IN201304UV02MFMI_MT700701UV01ControlActProcess();
            // The cast to the MCCI message type is how the controlActProcess member is reached on
            // the request.
            SetControlActWrapper(request.PRPA_IN201304UV02, srcData);

            return request;
        }

        /// <summary>
        /// Sets the control act.
        /// </summary>
        /// <param name="result">The result.</param>
        /// <param name="patientBo">The patient bo.</param>
        private  void SetControlActWrapper(PRPA_IN201304UV02 result, PatientFeedBo patientBo)
        {
            ((PRPA_IN201304UV02MCCI_MT000100UV01Message)result).controlActProcess = new PRPA_IN201304UV02MFMI_MT700701UV01ControlActProcess
            {
                classCode = ActClassControlAct.CACT,
                moodCode = x_ActMoodIntentEvent.EVN,
                code = new CD {code = "PRPA_TE201304UV02"},
                subject = new[] { new PRPA_IN201304UV02MFMI_MT700701UV01Subject1() }
            };

            // The subject array was created above with exactly one element, so index 0 always
            // exists here.
            SetSubject(((PRPA_IN201304UV02MCCI_MT000100UV01Message)result).controlActProcess.subject[0], patientBo.Patient);
        }

        /// <summary>
        /// Sets the subject.
        /// </summary>
        /// <param name="subject">The subject.</param>
        /// <param name="patient">The patient.</param>
        private  void SetSubject(PRPA_IN201304UV02MFMI_MT700701UV01Subject1 subject, PatientBo patient)
        {
            // The subject is typed SUBJ and given a new registration event, which the next call
            // fills in.
            subject.typeCode = "SUBJ";
            subject.registrationEvent = new PRPA_IN201304UV02MFMI_MT700701UV01RegistrationEvent();
            SetRegistrationEvent(subject.registrationEvent, patient);
        }

        /// <summary>
        /// Sets the registration event.
        /// </summary>
        /// <param name="registrationEvent">The registration event.</param>
        /// <param name="patient">The patient.</param>
        private  void SetRegistrationEvent(PRPA_IN201304UV02MFMI_MT700701UV01RegistrationEvent registrationEvent, PatientBo patient)
        {
            registrationEvent.classCode = "REG";
            registrationEvent.moodCode = "EVN";
            // The registration event carries no real identifier, only a single id with null flavor
            // NA.
            registrationEvent.id = new II {nullFlavor = "NA" }.AsArray();
            registrationEvent.statusCode = new CS {code = "active"};
            registrationEvent.subject1 = new PRPA_IN201304UV02MFMI_MT700701UV01Subject2();
            // The patient subject, custodian and replacement-of branches are built independently
            // of each other.
            SetSubject1(registrationEvent.subject1, patient);
            registrationEvent.custodian = new MFMI_MT700701UV01Custodian();
            SetCustodian(registrationEvent.custodian);
            // This is a one-slot array because SetReplacementOf writes only index 0 and expects
            // that slot to exist.
            registrationEvent.replacementOf = new MFMI_MT700701UV01ReplacementOf[1];
            SetReplacementOf(registrationEvent.replacementOf, patient);
        }

        /// <summary>
        /// Sets the replacement of.
        /// </summary>
        /// <param name="replacementOf">The replacement of.</param>
        /// <param name="patient">The patient.</param>
        private  void SetReplacementOf(MFMI_MT700701UV01ReplacementOf[] replacementOf, PatientBo patient)
        {
            replacementOf[0] = new MFMI_MT700701UV01ReplacementOf {typeCode = "RPLC", priorRegistration = new MFMI_MT700701UV01PriorRegistration()};
            SetPriorRegistration(replacementOf[0].priorRegistration, patient);
        }

        /// <summary>
        /// Sets the prior registration
        /// </summary>
        /// <param name="priorRegistration">The priorRegistration.</param>
        /// <param name="patient">The patient.</param>
        private  void SetPriorRegistration(MFMI_MT700701UV01PriorRegistration priorRegistration, PatientBo patient)
        {
            priorRegistration.classCode = "REG";
            priorRegistration.moodCode = "EVN";
            // The prior registration is marked obsolete, while the new registration event and
            // patient are marked active.
            priorRegistration.statusCode = new CS {code = "obsolete"};
            priorRegistration.subject1 = new MFMI_MT700701UV01Subject3();
            SetSubject3(priorRegistration.subject1, patient);
        }

        /// <summary>
        /// Sets the subject3.
        /// </summary>
        /// <param name="subject1">The subject3.</param>
        /// <param name="patient">The patient.</param>
        private  void SetSubject3(MFMI_MT700701UV01Subject3 subject1, PatientBo patient)
        {
            subject1.typeCode = ParticipationTargetSubject.SBJ;
            subject1.priorRegisteredRole = new MFMI_MT700701UV01PriorRegisteredRole {classCode = "PAT"};
            
            // When InternalIdDropped is null or empty, the prior role gets no id array at all. For
            // example, "A1" gives an id whose root is the sending OID and whose extension is "A1".
            if (!string.IsNullOrEmpty(patient.InternalIdDropped))
            {
                subject1.priorRegisteredRole.id = new II[1];
                subject1.priorRegisteredRole.id[0] = new II();
                SetRootValue(subject1.priorRegisteredRole.id[0], config.ApplicationInfo.SendingSystem.Oid, patient.InternalIdDropped);
            }
        }

        /// <summary>
        /// Sets the subject1.
        /// </summary>
        /// <param name="subject1">The subject1.</param>
        /// <param name="patient">The patient.</param>
        private  void SetSubject1(PRPA_IN201304UV02MFMI_MT700701UV01Subject2 subject1, PatientBo patient)
        {
            subject1.typeCode = ParticipationTargetSubject.SBJ;
            subject1.patient = new PRPA_MT201303UV02Patient {classCode = "PAT"};

            // The same rule applies to the active patient: no InternalId means no id array,
            // otherwise a single id is rooted at the sending OID.
            if (!string.IsNullOrEmpty(patient.InternalId))
            {
                subject1.patient.id = new II[1];
                subject1.patient.id[0] = new II();
                SetRootValue(subject1.patient.id[0], config.ApplicationInfo.SendingSystem.Oid, patient.InternalId);
            }
            
            subject1.patient.statusCode = new CS {code = "active"};
            subject1.patient.Item = new PRPA_MT201303UV02Person();
            // Item was just assigned a Person, so the cast always succeeds.
            SetPatientPerson((PRPA_MT201303UV02Person)subject1.patient.Item, patient);
        }

        /// <summary>
        /// Sets the custodian.
        /// </summary>
        /// <param name="custodian">The custodian.</param>
        private  void SetCustodian(MFMI_MT700701UV01Custodian custodian)
        {
            custodian.typeCode = "CST";
            custodian.assignedEntity = new COCT_MT090003UV01AssignedEntity();
            SetAssignedEntity(custodian.assignedEntity);
        }

        /// <summary>
        /// Sets the assigned entity.
        /// </summary>
        /// <param name="assignedEntity">The assigned entity.</param>
        private  void SetAssignedEntity(COCT_MT090003UV01AssignedEntity assignedEntity)
        {
            assignedEntity.classCode = "ASSIGNED";
            assignedEntity.id = new II[1];
            assignedEntity.id[0] = new II();
            // The empty extension means the custodian id carries only the root OID and the
            // assigning authority name.
            SetRootValue(assignedEntity.id[0], config.ApplicationInfo.SendingSystem.Oid, "");
            assignedEntity.Item = new COCT_MT090003UV01Organization();
            SetOrganization((COCT_MT090003UV01Organization)assignedEntity.Item);
        }

        /// <summary>
        /// Sets the root value
        /// </summary>
        /// <param name="id">The id.</param>
        /// <param name="root">The root.</param>
        /// <param name="extension">The extension.</param>
        protected void SetRootValue(II id, string root, string extension)
        {
            id.root = root;
            // The assigning authority name always comes from the sending system, whatever root is
            // passed in.
            id.assigningAuthorityName = config.ApplicationInfo.SendingSystem.Name;
            
            // A null or empty extension leaves the extension unset on the id.
            if (!string.IsNullOrEmpty(extension))
            {
                id.extension = extension;
            }
        }

        /// <summary>
        /// Sets the organization.
        /// </summary>
        /// <param name="organization">The organization.</param>
        private  void SetOrganization(COCT_MT090003UV01Organization organization)
        {
            organization.classCode = "ORG";
            organization.determinerCode = "INSTANCE";
            // The organization name is the sending application name from the message header,
            // wrapped twice: the string goes into the ON text array, and the ON goes into the name
            // array.
            organization.name = new ON {Text = config.MessageHeader.Sending.ApplicationName.AsArray()}.AsArray();
        }
        
        /// <summary>
        /// Sets the patient person.
        /// </summary>
        /// <param name="patientPerson">The patient person.</param>
        /// <param name="patient">The patient.</param>
        private  void SetPatientPerson(PRPA_MT201303UV02Person patientPerson, PatientBo patient)
        {
            // The single mapped name is wrapped in a one-element array.
            patientPerson.name = hl7NameMapper.Map(patient.NameInfo).AsArray();
        }

    }
}
