/*
 * Turns a patient feed and its PIX v3 configuration into an HL7 v3 PRPA_IN201301UV02 patient
 * registration request. Map stores the configuration in a field and has a message builder produce
 * the transmission wrapper for the feed's message id. It then walks down a chain of Set methods,
 * each creating one nested element and passing it to the next: control act, subject, registration
 * event, patient, person, other IDs and custodian. Every helper that builds an identifier or code
 * reads the configuration that Map stored, so those helpers work only after Map has set it.
 * Optional patient data such as the internal id, sex, dates, SSN and coded values adds elements
 * only when present.
 */
using System;
using System.Linq;
using GalraNo.Core;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using CollectionExtensions = GalraNo.Hie.Core.Extensions.CollectionExtensions;
using ObjectExtensions = GalraNo.Hie.Core.Extensions.ObjectExtensions;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
    /// <summary>
    /// Mapper for the composite of feed and configuration; ManageContactPartyPhone, which is called
    /// but not declared here, is inherited from the 20130X base mapper.
    /// </summary>
    public class PrpaIn201301Uv02RequestMapper : PrpaIn20130XUv02RequestMapper,
        IMapper<MapComposite<PatientFeedBo, PixV3>, PrpaIn201301Uv02Request>
    {
        /// <summary>
        /// Reassigned on every Map call and then read by SetRootValue callers, BuildCode and the
        /// organization names, so these fields carry state from one call into its helpers.
        /// </summary>
        private PixV3 config;
        private Hl7V3MessageBuilder messageBuilder;
        private readonly ADMapper addressMapper;
        private readonly PNMapper nameMapper;
        /// <summary>
        /// Maps a whole phone list to TEL elements for the person's telecom, while telMapper is a
        /// separate single-phone mapper passed to the contact party phone step.
        /// </summary>
        private readonly ListMapper<PhoneBo, TEL> phonesMapper;
        private readonly TELMapper telMapper;

        public PrpaIn201301Uv02RequestMapper()
        {
            addressMapper = new ADMapper();
            nameMapper = new PNMapper();
            phonesMapper = new ListMapper<PhoneBo, TEL>(new TELMapper());
            telMapper = new TELMapper();
        }

        public PrpaIn201301Uv02Request Map(MapComposite<PatientFeedBo, PixV3> composite)
        {
            config = composite.Source2;
            PatientFeedBo feed = composite.Source1;
            // Created per call, so the wrapper reflects the configuration of the current
            // composite.
            messageBuilder = new Hl7V3MessageBuilder(config, Hl7V3MessageBuilder.V3Operation.PatientFeed);

            var result = new PrpaIn201301Uv02Request {PRPA_IN201301UV02 = new PRPA_IN201301UV02()};

            // Replaces the empty message created just above with the builder's transmission
            // wrapper, keyed to the feed's message id.
            result.PRPA_IN201301UV02 = messageBuilder.BuildTransmissionWrapper<PRPA_IN201301UV02>(feed.MessageId);

            ((PRPA_IN201301UV02MCCI_MT000100UV01Message) result.PRPA_IN201301UV02).controlActProcess =
                new PRPA_IN201301UV02MFMI_MT700701UV01ControlActProcess();

            // Assigns a fully populated control act in place of the bare one, then fills the
            // single subject slot down to the patient.
            SetControlActWrapper(result.PRPA_IN201301UV02, feed.Patient);
            return result;
        }

        private void SetControlActWrapper(PRPA_IN201301UV02 result, PatientBo patient)
        {
            ((PRPA_IN201301UV02MCCI_MT000100UV01Message) result).controlActProcess =
                new PRPA_IN201301UV02MFMI_MT700701UV01ControlActProcess
                {
                    classCode = ActClassControlAct.CACT,
                    moodCode = x_ActMoodIntentEvent.EVN,
                    code = new CD {code = "PRPA_TE201301UV02"},
                    subject = new PRPA_IN201301UV02MFMI_MT700701UV01Subject1[1],
                };

            ((PRPA_IN201301UV02MCCI_MT000100UV01Message) result).controlActProcess.subject[0] =
                new PRPA_IN201301UV02MFMI_MT700701UV01Subject1();

            SetSubject(((PRPA_IN201301UV02MCCI_MT000100UV01Message) result).controlActProcess.subject[0], patient);
        }

        private void SetSubject(PRPA_IN201301UV02MFMI_MT700701UV01Subject1 subject, PatientBo patient)
        {
            subject.typeCode = "SUBJ";
            subject.registrationEvent = new PRPA_IN201301UV02MFMI_MT700701UV01RegistrationEvent();
            SetRegistrationEvent(subject.registrationEvent, patient);
        }

        private void SetRegistrationEvent(PRPA_IN201301UV02MFMI_MT700701UV01RegistrationEvent registrationEvent,
            PatientBo patient)
        {
            registrationEvent.classCode = "REG";
            registrationEvent.moodCode = "EVN";
            registrationEvent.id = new II[1];
            // The registration event carries no real identifier, only a nullFlavor of NA.
            registrationEvent.id[0] = new II {nullFlavor = "NA"};

            registrationEvent.statusCode = new CS {code = "active"};
            registrationEvent.subject1 = new PRPA_IN201301UV02MFMI_MT700701UV01Subject2();
            SetSubject1(registrationEvent.subject1, patient);

            registrationEvent.custodian = new MFMI_MT700701UV01Custodian();
            SetCustodian(registrationEvent.custodian);
        }

        private void SetSubject1(PRPA_IN201301UV02MFMI_MT700701UV01Subject2 subject1, PatientBo patient)
        {
            subject1.typeCode = ParticipationTargetSubject.SUBJ;

            subject1.patient = new PRPA_MT201301UV02Patient {classCode = "PAT"};
            // With no internal id, the patient element is emitted without any id array.
            if (!string.IsNullOrEmpty(patient.InternalId))
            {
                subject1.patient.id = new II[1];
                subject1.patient.id[0] = new II();
                // The internal id becomes the extension under the sending system OID, with the
                // sending system name as assigning authority.
                SetRootValue(subject1.patient.id[0], config.ApplicationInfo.SendingSystem.Oid,
                    patient.InternalId, config.ApplicationInfo.SendingSystem.Name);
            }

            subject1.patient.statusCode = new CS {code = "active"};

            subject1.patient.Item = new PRPA_MT201301UV02Person();
            SetPatientPerson((PRPA_MT201301UV02Person)subject1.patient.Item, patient);

            subject1.patient.providerOrganization = new COCT_MT150003UV03Organization
                                                    {
                                                        classCode = "ORG",
                                                        determinerCode = "INSTANCE",
                                                        id = new II[1]
                                                    };
            subject1.patient.providerOrganization.id[0] = new II();
            // An empty extension means SetRootValue leaves extension unset, so the provider
            // organization id is the sending system OID alone.
            SetRootValue(subject1.patient.providerOrganization.id[0],
                config.ApplicationInfo.SendingSystem.Oid,
                "",
                config.ApplicationInfo.SendingSystem.Name);

            // The provider organization is named after the sending application from the message
            // header, not after the sending system in ApplicationInfo.
            subject1.patient.providerOrganization.name = new ON
                                                         {
                                                             Text =
                                                                 config.MessageHeader.Sending.ApplicationName
                                                                     .AsArray()
                                                         }.AsArray();

            // Creates exactly one empty contact party, which the inherited step then fills using
            // the single-phone mapper.
            subject1.patient.providerOrganization.contactParty = new[]
                                                                 {
                                                                     new COCT_MT150003UV03ContactParty()
                                                                 };
            ManageContactPartyPhone(subject1, patient, telMapper);
        }

        private void SetCustodian(MFMI_MT700701UV01Custodian custodian)
        {
            custodian.typeCode = "CST";
            custodian.assignedEntity = new COCT_MT090003UV01AssignedEntity();
            SetAssignedEntity(custodian.assignedEntity);
        }

        private void SetAssignedEntity(COCT_MT090003UV01AssignedEntity assignedEntity)
        {
            assignedEntity.classCode = "ASSIGNED";
            assignedEntity.id = new II[1];
            assignedEntity.id[0] = new II();
            // The custodian's assigned entity gets the same root-only sending system id as the
            // provider organization.
            SetRootValue(assignedEntity.id[0], config.ApplicationInfo.SendingSystem.Oid, "",
                config.ApplicationInfo.SendingSystem.Name);

            assignedEntity.Item = new COCT_MT090003UV01Organization();
            SetOrganization((COCT_MT090003UV01Organization)assignedEntity.Item);
        }

        /// <summary>
        /// Always sets root, but sets assigningAuthorityName and extension only when they are
        /// non-empty. For example, (id, oid, "", name) gives root=oid and the name, with extension
        /// left null.
        /// </summary>
        protected void SetRootValue(II id, string root, string extension, string assigningAuthorityName)
        {
            id.root = root;
            if (!string.IsNullOrEmpty(assigningAuthorityName))
            {
                id.assigningAuthorityName = assigningAuthorityName;
            }
            if (!string.IsNullOrEmpty(extension))
            {
                id.extension = extension;
            }
        }

        private void SetOrganization(COCT_MT090003UV01Organization organization)
        {
            organization.classCode = "ORG";
            organization.determinerCode = "INSTANCE";
            // The organization gets the same sending application name used for the provider
            // organization.
            organization.name = new ON {Text = config.MessageHeader.Sending.ApplicationName.AsArray()}.AsArray();
        }

        private void SetPatientPerson(PRPA_MT201301UV02Person patientPerson, PatientBo patient)
        {
            // The mapped name is always wrapped in a one-element array, whether or not NameInfo is
            // populated.
            patientPerson.name = nameMapper.Map(patient.NameInfo).AsArray();

            if (!patient.Sex.IsNullOrEmpty())
            {
                patientPerson.administrativeGenderCode = new CE { code = patient.Sex };
            }

            // Formats both the birthday and DateTime.MinValue as yyyyMMdd and compares them
            // case-insensitively. A birthday that formats the same as DateTime.MinValue counts as
            // unset, and birthTime is omitted.
            if (String.Compare(new NGValue(patient.Birthday).GetDateInyyyyMMdd(),
                new NGValue(DateTime.MinValue).GetDateInyyyyMMdd(), true) != 0)
            {
                patientPerson.birthTime = new TS {value = new NGValue(patient.Birthday)
                    .GetDateInyyyyMMdd()};
            }

            patientPerson.addr = addressMapper.Map(patient.Address).AsArray();

            patientPerson.telecom = phonesMapper.Map(patient.Phones).ToArrayOrNull();

            // The SSN, when present, is sent as a separate other-ID entry rather than in the
            // patient's own id.
            if (!string.IsNullOrEmpty(patient.Ssn))
            {
                patientPerson.asOtherIDs = new PRPA_MT201301UV02OtherIDs[1];
                patientPerson.asOtherIDs[0] = new PRPA_MT201301UV02OtherIDs();
                SetOtherIDs(patientPerson.asOtherIDs[0], patient.Ssn);
            }

            // Coded values are set before the deceased data. Any code with an empty Code yields a
            // null element.
            SetCodes(patientPerson, patient);
            if (!string.IsNullOrEmpty(patient.DeceasedFlag))
            {
                SetDeceasedInd(patientPerson, patient.DeceasedFlag);
            }

            if (String.Compare(new NGValue(patient.DateOfDeath).GetDateInyyyyMMdd(),
                new NGValue(DateTime.MinValue).GetDateInyyyyMMdd(), true) != 0)
            {
                patientPerson.deceasedTime = new TS {value = new NGValue(patient.DateOfDeath).GetDateInyyyyMMdd()};
            }
        }

        /// <summary>
        /// Creates the BL whenever a flag is supplied, but sets value to true only for "Y" in any
        /// case. Any other flag, such as "N", leaves value at its default.
        /// </summary>
        private void SetDeceasedInd(PRPA_MT201301UV02Person patientPerson, string deceasedInd)
        {
            patientPerson.deceasedInd = new BL();
            // Case-insensitive, so "y" is also treated as deceased.
            if (String.Compare(deceasedInd, "Y", true) == 0)
            {
                patientPerson.deceasedInd.value = true;
            }
        }

        private void SetCodes(PRPA_MT201301UV02Person patientPerson, PatientBo patient)
        {
            // The language is checked here and not only in BuildCode, so that an absent language
            // omits the languageCommunication wrapper entirely.
            if (patient.Language != null && !string.IsNullOrEmpty(patient.Language.Code))
            {
                patientPerson.languageCommunication = new PRPA_MT201301UV02LanguageCommunication
                                                      {
                                                          languageCode = BuildCode(patient.Language)
                                                      }.AsArray();
            }

            // Null when the race list is null or empty.
            patientPerson.raceCode = BuildCodes(patient.Races);

            patientPerson.ethnicGroupCode = BuildCode(patient.Ethnicity).AsArray();
            // Religion and marital status are single CE values, so a missing code leaves each
            // field null.
            patientPerson.religiousAffiliationCode = BuildCode(patient.Religion);
            patientPerson.maritalStatusCode = BuildCode(patient.MaritalStatus);
        }

        /// <summary>
        /// Returns null for a null CodeBo or an empty Code. Otherwise only the code text is copied,
        /// and codeSystem and codeSystemName come from the sending system configuration.
        /// </summary>
        private CE BuildCode(CodeBo code)
        {
            if (code == null || code.Code.IsNullOrEmpty())
            {
                return null;
            }
            return new CE
                   {
                       code = code.Code,
                       codeSystem = config.ApplicationInfo.SendingSystem.Oid,
                       codeSystemName = config.ApplicationInfo.SendingSystem.Name
                   };
        }

        /// <summary>
        /// A null or empty list gives null. Otherwise entries with empty codes are dropped, so a
        /// list holding only empty codes gives an empty array, not null.
        /// </summary>
        private CE[] BuildCodes(System.Collections.Generic.List<CodeBo> codeBos)
        {
            if (codeBos == null || !codeBos.Any())
            {
                return null;
            }
            return codeBos.Select(BuildCode).Where(c => c != null).ToArray();
        }

        private void SetOtherIDs(PRPA_MT201301UV02OtherIDs otherIDs, string ssn)
        {
            otherIDs.classCode = "PAT";
            otherIDs.id = new II[1];
            otherIDs.id[0] = new II();
            // The SSN becomes the extension under the fixed SSN assigning authority OID, with no
            // authority name.
            SetRootValue(otherIDs.id[0], Constants.SsnAssigningAuthorityOid, ssn, "");

            otherIDs.scopingOrganization = new COCT_MT150002UV01Organization
                                           {
                                               classCode = "ORG",
                                               determinerCode = "INSTANCE",
                                               id = new II[1]
                                           };
            otherIDs.scopingOrganization.id[0] = new II();
            // The scoping organization id uses the same SSN authority OID as its root, without an
            // extension.
            SetRootValue(otherIDs.scopingOrganization.id[0], Constants.SsnAssigningAuthorityOid, "", "");
        }
    }
}
