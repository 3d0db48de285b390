/*
 * Builds an HL7 v2 request message from a patient feed business object and returns its encoded
 * text with a freshly generated control ID. The configured processor type selects either a QRY^A19
 * query or an ADT message. Map stores the configuration, logger and a message factory in instance
 * fields on every call, then hands off to the private Set* helpers, which read those fields while
 * filling one segment after another. The helpers therefore depend on Map having run first, and
 * each new Map call overwrites what the previous call left there. On the ADT path, the first
 * patient identifier is also read back into an audit string.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.ServiceObjects;
using GalraNo.Hie.Gateway.PatientServices.Service.Extensions;
using Dravonix.Symphonia3;

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V2
{
    /// <summary>
    /// Turns a composite of a patient feed and a PIX v2 configuration-plus-logger pair into an HL7
    /// request service object.
    /// </summary>
    public class Hl7MessageRequestSoFromPatientFeedBoMapper : IMapper<MapComposite<PatientFeedBo, ConfigLoggerComposite<PixV2>>, Hl7MessageRequestSo>
    {
        #region Fields

        private readonly Hl7MessageHelper messageHelper;
        private readonly SymphoniaFactoryProvider symphoniaFactoryProvider;
        /// <summary>
        /// Assigned at the start of each Map call and read by every helper below, so the helpers
        /// are only valid within a Map call.
        /// </summary>
        private PixV2 config;
        private ICoreLogger logger;
        /// <summary>
        /// Obtained per call from the provider using the caller's logger, rather than once in the
        /// constructor.
        /// </summary>
        private MessageFactory symphoniaFactory;

        #endregion Fields

        #region Constructors

        /// <summary>
        /// Only keeps the provider and creates the message helper; no factory exists until Map
        /// runs.
        /// </summary>
        public Hl7MessageRequestSoFromPatientFeedBoMapper(SymphoniaFactoryProvider symphoniaFactoryProvider)
        {
            this.symphoniaFactoryProvider = symphoniaFactoryProvider;
            this.messageHelper = new Hl7MessageHelper();
        }

        #endregion Constructors

        #region Public Methods and Operators

        /// <summary>
        /// Result holds the control ID, the encoded message and, for the ADT path, an audit string;
        /// an unsupported processor type throws before any message text is produced.
        /// </summary>
        public Hl7MessageRequestSo Map(MapComposite<PatientFeedBo, ConfigLoggerComposite<PixV2>> composite)
        {
            config = composite.Source2.Config;
            logger = composite.Source2.Logger;
            var patientFeedBo = composite.Source1;
            symphoniaFactory  = symphoniaFactoryProvider.GetFactory(composite.Source2.Logger);
            composite.Source2.Logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.Map() called");

            IMessageElement symphoniaRequest;

            var requestSo  = new Hl7MessageRequestSo();
            // The same ID goes into the result and into the MSH segment, so a reply can be matched
            // to this request.
            var messageId  = MessageIdHelper.GenerateMessageId();
            requestSo.MessageControlId = messageId;
            // Only "Meditech" and "GalraNoMPI" are recognised; the match is case-sensitive and
            // any other value throws.
            switch (config.ProcessorType)
            {
                case "Meditech":
                    symphoniaRequest = symphoniaFactory.CreateMessage("QRYA19");
                    SetQueryMessage(symphoniaRequest, patientFeedBo, messageId);
                    break;

                case "GalraNoMPI":
                    // The structure name is the prefix plus the configured ADT type, e.g. a type
                    // rendering as "A01" gives "ADTA01".
                    symphoniaRequest = symphoniaFactory.CreateMessage("ADT" + config.AdtType);
                    SetAdtMessage(symphoniaRequest, patientFeedBo, messageId);

                    // Read back from the finished message, so it must follow SetAdtMessage; e.g.
                    // ID 123, authority name N and OID 1.2 give "123^^^N&1.2&ISO". The name part
                    // holds whatever that element reports, since AppendIdAndDomains writes it only
                    // when QueryIhe is set.
                    requestSo.AuditMessage = string.Format(
                        "{0}^^^{1}&{2}&ISO",
                        symphoniaRequest.GetElementAt("PID/PatientIdentifierList[0]/ID").GetEncodedValue(),
                        symphoniaRequest.GetElementAt("PID/PatientIdentifierList[0]/AssigningAuthority/Name").
                                         GetEncodedValue(),
                        symphoniaRequest.GetElementAt("PID/PatientIdentifierList[0]/AssigningAuthority/ID").
                                         GetEncodedValue());
                    break;

                default:
                    throw new InvalidOperationException("The EMPI processor type [{0}] is not supported.".FormatStr(config.ProcessorType));
            }

        logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.Map() succeeded with return message");

            // If no message element exists, Message stays unset and only the control ID, plus any
            // audit string, is returned.
            if (symphoniaRequest != null)
            {
                requestSo.Message = symphoniaRequest.GetEncodedValue();
            }
            return requestSo;
        }

        #endregion Public Methods and Operators

        #region Methods

        /// <summary>
        /// MSH must be filled before QRD, because SetQueryQrd copies the control ID out of MSH.
        /// </summary>
        private void SetQueryMessage(IMessageElement qryRoot, PatientFeedBo source, string messageId)
        {
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetQueryMessage() called");
            SetQueryMsh(qryRoot, messageId);
            SetQueryQrd(qryRoot, source);
            SetQueryQrf(qryRoot, source);
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetQueryMessage() succeeded");
        }

        /// <summary>
        /// Fills the query filter segment with demographics used for matching; name parts are
        /// upper-cased, so First, Last and Middle must be non-null, since ToUpper runs before the
        /// empty check.
        /// </summary>
        private void SetQueryQrf(IMessageElement qryRoot, PatientFeedBo source)
        {
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetQueryQRF() called");
            var birthday = "";
            // An unset birthday (DateTime default) stays empty and is then skipped by
            // SetValueNotEmpty.
            if (source.Patient.Birthday != default(DateTime))
            {
                birthday = source.Patient.Birthday.ToString("yyyyMMdd");
            }
            qryRoot.GetElementAt("QRFMeditech/WhereSubjectFilter").SetEncodedValue("EPI");
            // Adds a new repetition of the subject filter and writes the fields into that
            // repetition.
            var qrfSubject = qryRoot.GetElementAt("QRFMeditech/OtherQRYSubjectFilter").AppendElement();
            SetValueNotEmpty(qrfSubject.GetElementAt("LastName"), source.Patient.NameInfo.Last.ToUpper());
            SetValueNotEmpty(qrfSubject.GetElementAt("FirstName"), source.Patient.NameInfo.First.ToUpper());
            SetValueNotEmpty(qrfSubject.GetElementAt("MiddleName"), source.Patient.NameInfo.Middle.ToUpper());
            SetValueNotEmpty(qrfSubject.GetElementAt("Type"), "S");
            SetValueNotEmpty(qrfSubject.GetElementAt("Sex"), source.Patient.Sex);
            SetValueNotEmpty(qrfSubject.GetElementAt("Birthday"), birthday);
            SetValueNotEmpty(qrfSubject.GetElementAt("SSN"), source.Patient.Ssn);
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetQueryQRF() succeeded");
        }

        /// <summary>
        /// Leaves the element untouched for null or empty input, so it keeps whatever the factory
        /// gave it.
        /// </summary>
        private void SetValueNotEmpty(IMessageElement element, string value)
        {
            if (value.IsNullOrEmpty()) return;

            element.Value = value;
        }

        private void SetQueryQrd(IMessageElement qryRoot, PatientFeedBo source)
        {
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetQueryQRD() called");
            // Local time to minute precision, e.g. 202401311530-style digits with no seconds.
            qryRoot.GetElementAt("QRD/QueryDateTime").SetEncodedValue(DateTime.Now.ToString("yyyyMMddHHmm"));
            qryRoot.GetElementAt("QRD/QueryFormatCode").Value = "R";
            qryRoot.GetElementAt("QRD/QueryPriority").Value = "I";
            // Reuses the MSH control ID as the query ID; this yields the real ID only because
            // SetQueryMsh ran earlier.
            qryRoot.GetElementAt("QRD/QueryID").Value = qryRoot.GetElementAt("MSH/MessageControlID").Value;
            // Asks for at most 50 records.
            qryRoot.GetElementAt("QRD/QuantityLimitedRequest/Quantity").Value = "50";
            qryRoot.GetElementAt("QRD/QuantityLimitedRequest/Units/Code").Value = "RD";
            qryRoot.GetElementAt("QRD/WhatSubjectFilter/Code").Value = "DEM";
            var deptCode = config.EmpiDeptCode;
            // Falls back to "II" when the configured department code is empty; a null code would
            // throw on Length.
            qryRoot.GetElementAt("QRD/WhatDepartmentDataCode/Code").Value = deptCode.Length > 0 ? deptCode : "II";
            qryRoot.GetElementAt("QRD/WhoSubjectFilter/IDNumber").Value = source.Patient.InternalId;
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetQueryQRD() succeeded");
        }

        private void SetQueryMsh(IMessageElement qryRoot, string messageId)
        {
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetQueryMSH() called");
            // Local time to second precision.
            qryRoot.GetElementAt("MSH/DateTimeOfMessage").SetEncodedValue(DateTime.Now.ToString("yyyyMMddHHmmss"));
            qryRoot.GetElementAt("MSH/MessageControlID").Value = messageId;
            qryRoot.GetElementAt("MSH/SendingApplication/Name").Value = "QRFService";
            qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.5";
            qryRoot.GetElementAt("MSH/CharacterSet").SetEncodedValue("ASCII");
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetQueryMSH() succeeded");
        }

        /// <summary>
        /// Segments are filled in order: MSH, EVN, PID, then PV1.
        /// </summary>
        private void SetAdtMessage(IMessageElement qryRoot, PatientFeedBo source, string messageId)
        {
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetADTMessage() called");
            SetAdtmsh(qryRoot, messageId);
            SetAdtevn(qryRoot);
            SetAdtpid(qryRoot, source);
            SetAdtPv1(qryRoot, source);
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetADTMessage() succeeded");
        }

        /// <summary>
        /// PV1 is only touched when QueryIhe is set; otherwise the segment is left as created.
        /// </summary>
        private void SetAdtPv1(IMessageElement qryRoot, PatientFeedBo source)
        {
            if (!config.QueryIhe) return;

            qryRoot.GetElementAt("PV1/PatientClass").Value = "O";
        }

        /// <summary>
        /// Copies only non-empty patient fields into PID; Last, First and Sex are read through
        /// Length, so they must be non-null.
        /// </summary>
        private void SetAdtpid(IMessageElement qryRoot, PatientFeedBo source)
        {
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetADTPID() called");
            if (source.Patient.NameInfo.Last.Length > 0)
            {
                qryRoot.GetElementAt("PID/PatientName/Surname").Value = source.Patient.NameInfo.Last;
                // The legal-name type code is written whenever either name part is present, and
                // repeating it for the first name just sets the same value again.
                if (config.QueryIhe)
                {
                    qryRoot.GetElementAt("PID/PatientName/NameTypeCode").SetEncodedValue("L");
                }
            }
            if (source.Patient.NameInfo.First.Length > 0)
            {
                qryRoot.GetElementAt("PID/PatientName/Firstname").Value = source.Patient.NameInfo.First;
                if (config.QueryIhe)
                {
                    qryRoot.GetElementAt("PID/PatientName/NameTypeCode").SetEncodedValue("L");
                }
            }
            var birthday = "";
            if (source.Patient.Birthday != default(DateTime))
            {
                birthday = source.Patient.Birthday.ToString("yyyyMMdd");
            }
            // Written only when the birthday is not the DateTime default, as eight digits
            // yyyyMMdd.
            if (birthday.Length > 0)
            {
                qryRoot.GetElementAt("PID/BirthDateTime").Value = source.Patient.Birthday.ToString("yyyyMMdd");
            }
            if (source.Patient.Sex.Length > 0)
            {
                qryRoot.GetElementAt("PID/Sex").Value = source.Patient.Sex;
            }
            if (!string.IsNullOrEmpty(source.Patient.Ssn))
            {
                qryRoot.GetElementAt("PID/SSN").Value = source.Patient.Ssn;
            }
            // Each helper call returns the helper itself, which lets ethnicity, the races list and
            // language be chained.
            messageHelper.SetPidCode(qryRoot, source.Patient.Ethnicity, "EthnicGroup")
                         .SetPidCodes(qryRoot, source.Patient.Races, "Race")
                         .SetPidCode(qryRoot, source.Patient.Language, "Language");
            if (!source.Patient.MothersMaidenName.IsNullOrEmpty())
            {
                qryRoot.GetElementAt("PID/MothersMaidenName/Surname").
                    SetEncodedValue(source.Patient.MothersMaidenName);
                if (config.QueryIhe)
                {
                    qryRoot.GetElementAt("PID/MothersMaidenName/NameTypeCode").SetEncodedValue("L");
                }
            }

            messageHelper.AppendAddress(qryRoot, source.Patient.Address);

            // The phone encoding depends on the configured HL7 sub-version: V2A uses AppendPhone,
            // and any other value uses the XTN form.
            if (!source.Patient.Phones.IsNullOrEmpty())
            {
                if (config.Hl7V2SubVersion == Hl7V2SubVersion.V2A)
                {
                    source.Patient.Phones.ForEach(p => messageHelper.AppendPhone(qryRoot, p));
                }
                else
                {
                    source.Patient.Phones.ForEach(p => messageHelper.AppendXtnPhone(qryRoot, p));
                }
            }
            var whatIdAndDomains = qryRoot.GetElementAt("PID/PatientIdentifierList");
            // The internal ID is trimmed, so an all-blank ID becomes empty and the ID component is
            // skipped.
            AppendIdAndDomains(whatIdAndDomains, source.Patient.InternalId.Trim(), config.ApplicationInfo.SendingSystem.Oid);
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetADTPID() succeeded");
        }

        /// <summary>
        /// Always appends a new identifier repetition and always writes the authority OID with type
        /// ISO, even when the ID is empty.
        /// </summary>
        private void AppendIdAndDomains(IMessageElement whatIdAndDomains, string strId, string domainOid)
        {
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.AppendIDAndDomains() called");
            IMessageElement patientIdentifier = whatIdAndDomains.AppendElement();
            if (strId.Length > 0)
            {
                patientIdentifier.GetElementAt("ID").SetEncodedValue(strId);
            }
            if (config.QueryIhe)
            {
                // Under IHE, a present ID is attributed to the sending system, and an empty ID to
                // the external system's name.
                patientIdentifier.GetElementAt("AssigningAuthority/Name").Value = strId.Length > 0
                    ? config.ApplicationInfo.SendingSystem.Name : config.ApplicationInfo.ExternalSystem.Name;
            }
            patientIdentifier.GetElementAt("AssigningAuthority/ID").Value = domainOid;
            patientIdentifier.GetElementAt("AssigningAuthority/IDType").Value = "ISO";
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.AppendIDAndDomains() succeeded");
        }

        private void SetAdtevn(IMessageElement qryRoot)
        {
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetADTEVN() called");
            // The event type code is the configured ADT type as text, matching the one used to
            // pick the message structure.
            qryRoot.GetElementAt("EVN/EventTypeCode_DEPRECATED").Value = config.AdtType.ToString();
            // Records the event time in local time to the second.
            qryRoot.GetElementAt("EVN/RecordedDateTime").SetEncodedValue(DateTime.Now.ToString("yyyyMMddHHmmss"));
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetADTEVN() succeeded");
        }

        /// <summary>
        /// Writes the common header from configuration first, then sets processing ID, version and
        /// acknowledgement fields, so these values are the ones left in those fields.
        /// </summary>
        private void SetAdtmsh(IMessageElement qryRoot, string messageId)
        {
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetADTMSH() called");
            messageHelper.AppendMessageHeader(qryRoot, config.MessageHeader, messageId);
            qryRoot.GetElementAt("MSH/ProcessingID").SetEncodedValue("P");
            // IHE mode declares structure ADT_A01 with version 2.3.1; otherwise the version is 2.5
            // and the message structure is not set here.
            if (config.QueryIhe)
            {
                qryRoot.GetElementAt("MSH/MessageType/MessageStructure").SetEncodedValue("ADT_A01");
                qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.3.1";
            }
            else
            {
                qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.5";
            }
            // Asks the receiver to always send an acknowledgement.
            qryRoot.GetElementAt("MSH/AcceptAcknowledgementType").SetEncodedValue("AL");
            logger.Trace("Hl7MessageRequestSoFromPatientFeedBoMapper.SetADTMSH() succeeded");
        }

        #endregion Methods
    }
}
