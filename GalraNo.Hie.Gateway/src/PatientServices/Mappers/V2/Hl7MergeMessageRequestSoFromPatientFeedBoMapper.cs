/*
 * Builds an HL7 v2 patient-merge request from a patient business object and the PIX configuration
 * and logger. Map creates an "ADTA40" message from the Symphonia factory and fills its MSH, EVN,
 * PID, PV1 and MRG segments through the private Set* methods. It returns the encoded text with its
 * control ID and an audit string. Configuration, logger and factory sit in instance fields that
 * Map assigns first, so the private methods only work inside a Map call. The QueryIhe flag
 * switches the header version, the name-type codes, the PV1 patient class and the
 * assigning-authority name.
 */
using System;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using Dravonix.Symphonia3;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V2
{
    public class Hl7MergeMessageRequestSoFromPatientFeedBoMapper :
        IMapper
            <MapComposite
                <PatientFeedBo,
                    Contracts.Configuration.ConfigLoggerComposite
                        <Contracts.Configuration.Pix.PixV2>>, ServiceObjects.Hl7MergeMessageRequestSo>
    {
        /// <summary>
        /// The helper has no fields; it is created once in the constructor and reused by every Map
        /// call.
        /// </summary>
        private readonly Hl7MessageHelper messageHelper;
        private readonly SymphoniaFactoryProvider symphoniaFactoryProvider;
        /// <summary>
        /// Overwritten at the start of each Map call and read by all the private Set* methods,
        /// which therefore fail if called before Map has assigned them.
        /// </summary>
        private Contracts.Configuration.Pix.PixV2 config;
        private GalraNo.Core.Logging.ICoreLogger logger;
        private MessageFactory symphoniaFactory;

        public Hl7MergeMessageRequestSoFromPatientFeedBoMapper(SymphoniaFactoryProvider symphoniaFactoryProvider)
        {
            this.symphoniaFactoryProvider = symphoniaFactoryProvider;
            messageHelper = new Hl7MessageHelper();
        }

        public ServiceObjects.Hl7MergeMessageRequestSo Map(
            MapComposite
                <PatientFeedBo, Contracts.Configuration.ConfigLoggerComposite<Contracts.Configuration.Pix.PixV2>>
                composite)
        {
            config = composite.Source2.Config;
            logger = composite.Source2.Logger;
            var input = composite.Source1;

            // The factory is fetched per call with the current logger, so this must follow the
            // logger assignment above.
            symphoniaFactory = symphoniaFactoryProvider.GetFactory(logger);

            logger.Trace("Hl7MergeMessageRequestSoFromPatientFeedBoMapper.Map() called");

            var so = new ServiceObjects.Hl7MergeMessageRequestSo();
            // The same ID goes into MSH/MessageControlID and into so.MessageControlId, so the
            // returned control ID always matches the header.
            var messageId = MessageIdHelper.GenerateMessageId();

            IMessageElement qryRoot = symphoniaFactory.CreateMessage("ADTA40");

            // All segments must exist before the audit string below, because it reads the patient
            // identifier back out of the built message.
            SetAdtMessage(qryRoot, input, messageId);

            // The format is ID^^^Name&OID&ISO taken from the first PID identifier repetition. For
            // example, ID "123", name "SYS" and OID "1.2.3" give "123^^^SYS&1.2.3&ISO". The name
            // part is only written by AppendIdAndDomains when QueryIhe is set.
            so.AuditMessage = string.Format("{0}^^^{1}&{2}&ISO",
                qryRoot.GetElementAt("Patient[0]/PID/PatientIdentifierList[0]/ID").GetEncodedValue(),
                qryRoot.GetElementAt("Patient[0]/PID/PatientIdentifierList[0]/AssigningAuthority/Name")
                    .GetEncodedValue(),
                qryRoot.GetElementAt("Patient[0]/PID/PatientIdentifierList[0]/AssigningAuthority/ID")
                    .GetEncodedValue());

            logger.Trace("Hl7MergeMessageRequestSoFromPatientFeedBoMapper.Map() succeeded with return message");

            so.Message = qryRoot.GetEncodedValue();
            so.MessageControlId = messageId;

            return so;
        }

        private void SetAdtMessage(IMessageElement qryRoot, PatientFeedBo source, string messageId)
        {
            logger.Trace("Hl7MessageAdtBoMapper.SetADTMessage() called");

            // SetAdtpid appends the Patient repetition that SetAdtPv1 and SetAdtMrg then address
            // as index 0, so PID must run before those two.
            SetAdtmsh(qryRoot, messageId);
            SetAdtevn(qryRoot);
            SetAdtpid(qryRoot, source);
            SetAdtPv1(qryRoot, source);
            SetAdtMrg(qryRoot, source);

            logger.Trace("Hl7MessageAdtBoMapper.SetADTMessage() succeeded");
        }

        /// <summary>
        /// Adds one prior-identifier repetition to the first patient's MRG. It holds the dropped
        /// internal ID under the sending system's name and OID, with type ISO.
        /// </summary>
        private void SetAdtMrg(IMessageElement qryRoot, PatientFeedBo source)
        {
            var patients = qryRoot.GetElementAt("PATIENT");
            var mrg = patients[0].GetElementAt("MRG");
            var patientIdentifierList = mrg.GetElementAt("PriorPatientIdentifierList").AppendElement();

            patientIdentifierList.GetElementAt("ID").Value = source.Patient.InternalIdDropped;
            patientIdentifierList.GetElementAt("AssigningAuthority/Name").Value = config.ApplicationInfo.SendingSystem.Name;
            patientIdentifierList.GetElementAt("AssigningAuthority/ID").Value = config.ApplicationInfo.SendingSystem.Oid;
            patientIdentifierList.GetElementAt("AssigningAuthority/IDType").Value = "ISO";
        }

        private void SetAdtmsh(IMessageElement qryRoot, string messageId)
        {
            logger.Trace("Hl7MessageAdtBoMapper.SetADTMSH() called");

            // The helper writes the shared header fields; the fields below are specific to this
            // message.
            messageHelper.AppendMessageHeader(qryRoot, config.MessageHeader, messageId);

            qryRoot.GetElementAt("MSH/ProcessingID").SetEncodedValue("P");
            // QueryIhe selects structure "ADT_A39" with version "2.3.1"; otherwise only version
            // "2.5" is set and the structure is not touched here.
            if (config.QueryIhe)
            {
                qryRoot.GetElementAt("MSH/MessageType/MessageStructure").SetEncodedValue("ADT_A39");
                qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.3.1";
            }
            else
            {
                qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.5";
            }
            qryRoot.GetElementAt("MSH/AcceptAcknowledgementType").SetEncodedValue("AL");

            logger.Trace("Hl7MessageAdtBoMapper.SetADTMSH() succeeded");
        }

        private void SetAdtPv1(IMessageElement qryRoot, PatientFeedBo source)
        {
            // Without QueryIhe, PV1 is left untouched; with it, only the patient class "O" is
            // written.
            if (!config.QueryIhe)
            {
                return;
            }

            // PV1.2
            qryRoot.GetElementAt("Patient[0]/PV1/PatientClass").Value = "O";
        }

        /// <summary>
        /// Appends the patient repetition and fills PID field by field, skipping empty or default
        /// values. NameInfo.Last and NameInfo.First are read with .Length and InternalId is
        /// trimmed, so all three must be non-null.
        /// </summary>
        private void SetAdtpid(IMessageElement qryRoot, PatientFeedBo source)
        {
            IMessageElement patient = qryRoot.GetElementAt("Patient").AppendElement();

            logger.Trace("Hl7MessageAdtBoMapper.SetADTPID() called");

            if (source.Patient.NameInfo.Last.Length > 0)
            {
                patient.GetElementAt("PID/PatientName/Surname").Value = source.Patient.NameInfo.Last;
                // Under QueryIhe, name type "L" is written when either name part is present; when
                // both are present, the second write stores the same value.
                if (config.QueryIhe)
                {
                    patient.GetElementAt("PID/PatientName/NameTypeCode").SetEncodedValue("L");
                }
            }
            if (source.Patient.NameInfo.First.Length > 0)
            {
                patient.GetElementAt("PID/PatientName/Firstname").Value = source.Patient.NameInfo.First;
                if (config.QueryIhe)
                {
                    patient.GetElementAt("PID/PatientName/NameTypeCode").SetEncodedValue("L");
                }
            }

            var birthDay = string.Empty;
            // default(DateTime) marks a missing birthday and leaves BirthDateTime unset; other
            // dates are written as yyyyMMdd, with no time part.
            if (source.Patient.Birthday != default(DateTime))
            {
                birthDay = source.Patient.Birthday.ToString("yyyyMMdd");
            }
            if (birthDay.Length > 0)
            {
                patient.GetElementAt("PID/BirthDateTime").Value = source.Patient.Birthday.ToString("yyyyMMdd");
            }
            if (!source.Patient.Sex.IsNullOrEmpty())
            {
                patient.GetElementAt("PID/Sex").Value = source.Patient.Sex;
            }
            if (!string.IsNullOrEmpty(source.Patient.Ssn))
            {
                patient.GetElementAt("PID/SSN").Value = source.Patient.Ssn;
            }

            messageHelper.SetPidCode(patient, source.Patient.Ethnicity, "EthnicGroup")
                .SetPidCodes(patient, source.Patient.Races, "Race")
                .SetPidCode(patient, source.Patient.Language, "Language");

            if (!source.Patient.MothersMaidenName.IsNullOrEmpty())
            {
                patient.GetElementAt("PID/MothersMaidenName/Surname").SetEncodedValue(source.Patient.MothersMaidenName);
                if (config.QueryIhe)
                {
                    patient.GetElementAt("PID/MothersMaidenName/NameTypeCode").SetEncodedValue("L");
                }
            }
            messageHelper.AppendAddress(patient, source.Patient.Address);

            // Ver23 uses the simple Num field, which covers only home and work numbers. Every
            // other sub-version writes full XTN entries, including mobile, second-home and email.
            if (!source.Patient.Phones.IsNullOrEmpty())
            {
                if (config.Hl7V2SubVersion.Equals(Contracts.Configuration.Pix.Hl7V2SubVersion.Ver23))
                {
                    source.Patient.Phones.ForEach(p => messageHelper.AppendPhone(patient, p));
                }
                else
                {
                    source.Patient.Phones.ForEach(p => messageHelper.AppendXtnPhone(patient, p));
                }
            }

            // A whitespace-only InternalId trims to empty; AppendIdAndDomains then writes no ID
            // but still writes the domain OID.
            AppendIdAndDomains(patient.GetElementAt("PID/PatientIdentifierList"), source.Patient.InternalId.Trim(),
                config.ApplicationInfo.SendingSystem.Oid);

            logger.Trace("Hl7MessageAdtBoMapper.SetADTPID() succeeded");
        }

        /// <summary>
        /// Appends one identifier repetition. The OID and type ISO are always written, but the ID
        /// only when it is non-empty. Under QueryIhe the authority name is the sending system's
        /// when there is an ID and the external system's when there is none.
        /// </summary>
        private void AppendIdAndDomains(IMessageElement whatIdAndDomains, string strId, string domainOid)
        {
            logger.Trace("Hl7MessageAdtBoMapper.AppendIDAndDomains() called");

            IMessageElement pLavai = whatIdAndDomains.AppendElement();

            if (strId.Length > 0)
            {
                pLavai.GetElementAt("ID").SetEncodedValue(strId);
            }
            if (config.QueryIhe)
            {
                pLavai.GetElementAt("AssigningAuthority/Name").Value = strId.Length > 0
                    ? config.ApplicationInfo.SendingSystem.Name
                    : config.ApplicationInfo.ExternalSystem.Name;
            }
            pLavai.GetElementAt("AssigningAuthority/ID").Value = domainOid;
            pLavai.GetElementAt("AssigningAuthority/IDType").Value = "ISO";

            logger.Trace("Hl7MessageAdtBoMapper.AppendIDAndDomains() succeeded");
        }

        private void SetAdtevn(IMessageElement qryRoot)
        {
            logger.Trace("Hl7MessageAdtBoMapper.SetADTEVN() called");
            // The event type is the text of config.AdtType. The recorded time is the local clock
            // at build time, to the second.
            qryRoot.GetElementAt("EVN/EventTypeCode_DEPRECATED").Value = config.AdtType.ToString();
            qryRoot.GetElementAt("EVN/RecordedDateTime").SetEncodedValue(DateTime.Now.ToString("yyyyMMddHHmmss"));

            logger.Trace("Hl7MessageAdtBoMapper.SetADTEVN() succeeded");
        }
    }
}
