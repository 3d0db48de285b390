/*
 * Builds an HL7 v3 PRPA_IN201302UV02 patient-feed request from a patient business object and a PIX
 * V3 configuration. Map stores the configuration and a new message builder in fields, builds the
 * transmission wrapper, then fills its control act through a chain of setters. The chain runs
 * control act, subject, registration event, patient and person, and separately the custodian. Most
 * setters read the config field, so they only work after Map has set it for the current call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Core;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.Hl7;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V3
{
    /// <summary>
    /// Maps a pair of patient feed and PIX V3 configuration into a request. The two parts arrive in
    /// one MapComposite because a mapper takes a single source.
    /// </summary>
    public class PrpaIn201302Uv02RequestMapper : PrpaIn20130XUv02RequestMapper, IMapper<MapComposite<PatientFeedBo, PixV3>, PrpaIn201302Uv02Request>
    {
        private readonly ADMapper addressMapper;
        private readonly PNMapper hl7NameMapper;
        private readonly ListMapper<PhoneBo, TEL> phonesMapper;
        /// <summary>
        /// Not readonly: Map overwrites this and messageBuilder on every call, and the private
        /// helpers read them from here rather than taking them as parameters.
        /// </summary>
        private PixV3 config;
        private Hl7V3MessageBuilder messageBuilder;
        private readonly TELMapper telMapper;

        public PrpaIn201302Uv02RequestMapper()
        {
            addressMapper = new ADMapper();
            hl7NameMapper = new PNMapper();
            // Maps phone lists for the person's telecom. The separate telMapper below is only
            // handed to ManageContactPartyPhone for the provider organization's contact party.
            phonesMapper = new ListMapper<PhoneBo, TEL>(new TELMapper());
            telMapper = new TELMapper();
        }

        public PrpaIn201302Uv02Request Map(MapComposite<PatientFeedBo, PixV3> composite)
        {
            // Must be assigned before any helper runs, since every OID and application name in the
            // message comes from this config.
            config = composite.Source2;
            PatientFeedBo feedBo = composite.Source1;
            // A fresh builder per call, tied to this call's config and the patient-feed operation,
            // so the transmission wrapper reflects the current configuration.
            messageBuilder = new Hl7V3MessageBuilder(config, Hl7V3MessageBuilder.V3Operation.PatientFeed);

            var request = new PrpaIn201302Uv02Request
                              {
                                  PRPA_IN201302UV02 = messageBuilder.BuildTransmissionWrapper<PRPA_IN201302UV02>(feedBo.MessageId),
                              };
            // The builder only produces the transmission wrapper, so the control act payload is
            // attached afterwards.
            request.PRPA_IN201302UV02.controlActProcess = GetControlActWrapper(feedBo.Patient);

            return request;
        }

        private PRPA_IN201302UV02MFMI_MT700701UV01ControlActProcess GetControlActWrapper(PatientBo patient)
        {
            PRPA_IN201302UV02MFMI_MT700701UV01ControlActProcess controlActWrapper =
                new PRPA_IN201302UV02MFMI_MT700701UV01ControlActProcess();

            controlActWrapper.code = new CD();
            // Fixed trigger event code for this message type, paired with the CACT class and EVN
            // mood below.
            controlActWrapper.code.code = "PRPA_TE201302UV02";
            controlActWrapper.classCode = ActClassControlAct.CACT;
            controlActWrapper.moodCode = x_ActMoodIntentEvent.EVN;
            // The feed always carries exactly one subject, which is the single patient being
            // registered.
            controlActWrapper.subject = new PRPA_IN201302UV02MFMI_MT700701UV01Subject1[1];

            controlActWrapper.subject[0] = new PRPA_IN201302UV02MFMI_MT700701UV01Subject1();
            SetSubject(controlActWrapper.subject[0], patient);

            return controlActWrapper;
        }

        private void SetSubject(PRPA_IN201302UV02MFMI_MT700701UV01Subject1 subject, PatientBo patient)
        {
            subject.typeCode = "SUBJ";

            subject.registrationEvent = new PRPA_IN201302UV02MFMI_MT700701UV01RegistrationEvent();
            SetRegistrationEvent(subject.registrationEvent, patient);
        }

        private void SetRegistrationEvent(
            PRPA_IN201302UV02MFMI_MT700701UV01RegistrationEvent registrationEvent,
            PatientBo patient)
        {
            registrationEvent.classCode = "REG";
            registrationEvent.moodCode = "EVN";

            registrationEvent.id = new II[1];
            // The registration event has no identifier of its own, so it is sent with nullFlavor
            // NA.
            registrationEvent.id[0] = new II() {nullFlavor = "NA"};

            registrationEvent.statusCode = new CS() {code = "active"};

            registrationEvent.subject1 = new PRPA_IN201302UV02MFMI_MT700701UV01Subject2();
            SetSubject1(registrationEvent.subject1, patient);

            registrationEvent.custodian = new MFMI_MT700701UV01Custodian();
            SetCustodian(registrationEvent.custodian);
        }

        private void SetSubject1(PRPA_IN201302UV02MFMI_MT700701UV01Subject2 subject1, PatientBo patient)
        {
            subject1.typeCode = ParticipationTargetSubject.SBJ;
            subject1.patient = new PRPA_MT201302UV02Patient();
            subject1.patient.classCode = "PAT";

            // The patient id is emitted only when an internal id exists. Its root is the sending
            // system OID and its extension is the internal id.
            if (!string.IsNullOrEmpty(patient.InternalId))
            {
                subject1.patient.id = new PRPA_MT201302UV02Patientid[1];
                subject1.patient.id[0] = new PRPA_MT201302UV02Patientid();
                SetRootValue(subject1.patient.id[0], config.ApplicationInfo.SendingSystem.Oid, patient.InternalId);
            }
            subject1.patient.statusCode = new PRPA_MT201302UV02PatientstatusCode() {code = "active"};
            subject1.patient.Item = new PRPA_MT201302UV02PatientpatientPerson();
            SetPatientPerson((PRPA_MT201302UV02PatientpatientPerson) subject1.patient.Item, patient);

            subject1.patient.providerOrganization =
                new COCT_MT150003UV03Organization() {classCode = "ORG", determinerCode = "INSTANCE", id = new II[1]};
            subject1.patient.providerOrganization.id[0] = new II();
            // An empty extension makes SetRootValue set only the root, so the organization is
            // identified by the sending system OID alone.
            SetRootValue(subject1.patient.providerOrganization.id[0], config.ApplicationInfo.SendingSystem.Oid, "");
            subject1.patient.providerOrganization.name = new ON[1];
            subject1.patient.providerOrganization.name[0] = new ON { Text = new string[1] };
            subject1.patient.providerOrganization.name[0].Text[0] = config.MessageHeader.Sending.ApplicationName;

            subject1.patient.providerOrganization.contactParty = new[] {new COCT_MT150003UV03ContactParty()};
            // Uses the single TELMapper to fill the contact party created on the line above, which
            // must exist before this call.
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
            // Same pattern as the provider organization: root only, no extension, because the
            // extension passed is empty.
            SetRootValue(assignedEntity.id[0], config.ApplicationInfo.SendingSystem.Oid, "");

            assignedEntity.Item = new COCT_MT090003UV01Organization();
            SetOrganization((COCT_MT090003UV01Organization) assignedEntity.Item);
        }

        /// <summary>
        /// Root is always assigned, even when null. The extension is written only when non-empty,
        /// so passing "" leaves the extension unset rather than empty.
        /// </summary>
        protected void SetRootValue(II id, string root, string extension)
        {
            id.root = root;
            if (!string.IsNullOrEmpty(extension))
            {
                id.extension = extension;
            }
        }

        private void SetOrganization(COCT_MT090003UV01Organization organization)
        {
            organization.classCode = "ORG";
            organization.determinerCode = "INSTANCE";
            organization.name = new ON[1];
            organization.name[0] = new ON { Text = new string[1] };
            organization.name[0].Text[0] =  config.MessageHeader.Sending.ApplicationName;
        }

        private void SetPatientPerson(PRPA_MT201302UV02PatientpatientPerson patientPerson, PatientBo patient)
        {
            patientPerson.name = hl7NameMapper.Map(patient.NameInfo).AsArray();
            if (!string.IsNullOrEmpty(patient.Sex))
            {
                patientPerson.administrativeGenderCode = new CE();
                patientPerson.administrativeGenderCode.code = patient.Sex;
            }
            // The birthday and DateTime.MinValue are both formatted as yyyyMMdd and compared as
            // strings. A birthday falling on DateTime.MinValue's date counts as unset and
            // birthTime is omitted. Only the date part matters, so time of day is ignored.
            if (string.Compare((new NGValue(patient.Birthday)).GetDateInyyyyMMdd(), (new NGValue(DateTime.MinValue)).GetDateInyyyyMMdd(), true) != 0)
            {
                patientPerson.birthTime = new TS();
                patientPerson.birthTime.value = (new NGValue(patient.Birthday)).GetDateInyyyyMMdd();
            }
            // A null address and an empty address are handled alike: addr stays unset.
            if (patient.Address != null && !patient.Address.IsEmpty)
            {
                patientPerson.addr = addressMapper.Map(patient.Address).AsArray();
            }

            patientPerson.telecom = phonesMapper.Map(patient.Phones).ToArrayOrNull();

            // asOtherIDs is built only when at least one of the two ids is present. SetOtherIDs
            // decides which entries it holds.
            if (!string.IsNullOrEmpty(patient.ExternalId) || !string.IsNullOrEmpty(patient.Ssn))
            {
                patientPerson.asOtherIDs = SetOtherIDs(patient);
            }

            SetCodes(patientPerson, patient);

            // deceasedInd is emitted only when a flag value exists. SetDeceasedInd decides true or
            // unset.
            if (!string.IsNullOrEmpty(patient.DeceasedFlag))
            {
                SetDeceasedInd(patientPerson, patient.DeceasedFlag);
            }
            // Same MinValue-date test as the birthday: a date of death equal to MinValue's date is
            // treated as absent.
            if (string.Compare((new NGValue(patient.DateOfDeath)).GetDateInyyyyMMdd(), (new NGValue(DateTime.MinValue)).GetDateInyyyyMMdd(), true) != 0)
            {
                patientPerson.deceasedTime = new TS();
                patientPerson.deceasedTime.value = (new NGValue(patient.DateOfDeath)).GetDateInyyyyMMdd();
            }
        }

        private void SetCodes(PRPA_MT201302UV02PatientpatientPerson patientPerson, PatientBo patient)
        {
            if (patient.Language != null && !string.IsNullOrEmpty(patient.Language.Code))
            {
                patientPerson.languageCommunication = new PRPA_MT201302UV02LanguageCommunication
                                                          {
                                                              languageCode = BuildCode(patient.Language)
                                                          }.AsArray();
            }
            // Races may produce null, for a null or empty list. Religion and marital status become
            // null when their code is missing, leaving those elements out.
            patientPerson.raceCode = BuildCodes(patient.Races);
            patientPerson.ethnicGroupCode = BuildCode(patient.Ethnicity).AsArray();
            patientPerson.religiousAffiliationCode = BuildCode(patient.Religion);
            patientPerson.maritalStatusCode = BuildCode(patient.MaritalStatus);
        }

        private void SetDeceasedInd(PRPA_MT201302UV02PatientpatientPerson patientPerson, string deceasedInd)
        {
            patientPerson.deceasedInd = new BL();
            // The BL is created for any non-empty flag, but value is set true only for "Y" or "y".
            // Any other flag, for example "N", leaves value at its default.
            if (string.Compare(deceasedInd, "Y", true) == 0)
            {
                patientPerson.deceasedInd.value = true;
            }
        }

        private CE BuildCode(CodeBo code)
        {
            // Returns null for a missing CodeBo or an empty code, which callers rely on to drop
            // the element.
            if (code == null || code.Code.IsNullOrEmpty())
                return null;
            // The code system is always the sending system's OID and name. The CodeBo contributes
            // only the code string.
            return new CE
                   {
                       code = code.Code,
                       codeSystem = config.ApplicationInfo.SendingSystem.Oid,
                       codeSystemName = config.ApplicationInfo.SendingSystem.Name
                   };
        }

        private CE[] BuildCodes(List<CodeBo> codeBos)
        {
            if (codeBos == null || !codeBos.Any())
                return null;
            // Entries without a code are filtered out. A non-empty list whose codes are all empty
            // therefore yields an empty array, not null.
            return codeBos.Select(BuildCode).Where(c => c != null).ToArray();
        }

        private PRPA_MT201302UV02OtherIDs[] SetOtherIDs(PatientBo patient)
        {
            PRPA_MT201302UV02OtherIDs[] ids = null;
            // With both ids present, the SSN entry always comes first at index 0 and the external
            // id at index 1. Either one alone yields a one-element array.
            if ((!string.IsNullOrEmpty(patient.ExternalId)) && (!string.IsNullOrEmpty(patient.Ssn)))
            {
                ids = new PRPA_MT201302UV02OtherIDs[2];
                ids[0] = SetOtherIDsItem(Constants.SsnAssigningAuthorityOid, patient.Ssn, true);
                ids[1] = SetOtherIDsItem(config.ApplicationInfo.ExternalSystem.Oid, patient.ExternalId, false);
            }
            else if (!string.IsNullOrEmpty(patient.Ssn))
            {
                ids = new PRPA_MT201302UV02OtherIDs[1];
                ids[0] = SetOtherIDsItem(Constants.SsnAssigningAuthorityOid, patient.Ssn, true);
            }
            else if (!string.IsNullOrEmpty(patient.ExternalId))
            {
                ids = new PRPA_MT201302UV02OtherIDs[1];
                ids[0] = SetOtherIDsItem(config.ApplicationInfo.ExternalSystem.Oid, patient.ExternalId, false);
            }

            return ids;
        }

        private PRPA_MT201302UV02OtherIDs SetOtherIDsItem(string root, string Id, bool IsSSN)
        {
            var otherIDs = new PRPA_MT201302UV02OtherIDs();
            // SSN entries are marked CIT. External-system ids are marked PAT.
            otherIDs.classCode = IsSSN ? "CIT" : "PAT";

            otherIDs.id = new PRPA_MT201302UV02OtherIDsid[1];
            otherIDs.id[0] = new PRPA_MT201302UV02OtherIDsid();
            SetRootValue(otherIDs.id[0], root, Id);

            otherIDs.scopingOrganization = new COCT_MT150002UV01Organization
                                           {
                                               classCode = "ORG", determinerCode = "INSTANCE", id = new II[1]
                                           };
            otherIDs.scopingOrganization.id[0] = new II();
            // The scoping organization carries the same root as the id it scopes, with no
            // extension.
            SetRootValue(otherIDs.scopingOrganization.id[0], root, "");
            return otherIDs;
        }
    }
}
