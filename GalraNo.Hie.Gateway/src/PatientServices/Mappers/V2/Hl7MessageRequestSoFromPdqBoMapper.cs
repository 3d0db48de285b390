/*
 * Turns a PDQ search into an encoded HL7 v2 request and returns it together with the generated
 * message control id. Map stores the config, logger and a factory in fields, picks the message
 * template by processor type, then calls the segment builders in a fixed order: MSH, QRD and QRF
 * for the query form, or MSH, QPD and RCP for the candidates form. The builders read the stored
 * config, and the QPD builder turns each filled search field into a name/value pair appended to
 * the demographics filter. Any failure is passed to the exception handler and rethrown.
 */
#region

using System;
using Dravonix.Symphonia3;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using GalraNo.Hie.Gateway.PatientServices.ServiceObjects;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V2
{
    /// <summary>
    /// Builds an HL7 v2 patient search message from a PdqBo: a QRY^A19 query for "Meditech"
    /// processors, or a QBP^Q22 find-candidates query for "GalraNoMPI". Config, logger and factory
    /// are kept in fields for each call, so one instance must not run Map on two threads at once.
    /// </summary>
    public class Hl7MessageRequestSoFromPdqBoMapper : IMapper<MapComposite<PdqBo, ConfigLoggerComposite<PixV2>>, Hl7MessageRequestSo>
    {
        private readonly Hl7MessageHelper messageHelper;
        private readonly SymphoniaFactoryProvider symphoniaFactoryProvider;

        /// <summary>
        /// Per-call state, set at the start of each Map call and read by every Set* helper, so the
        /// helpers only work when called from inside Map.
        /// </summary>
        private PixV2 config;
        private ICoreLogger logger;
        private MessageFactory symphoniaFactory;

        /// <summary>
        /// The factory provider is injected, while the message helper is created here and shared by
        /// all calls.
        /// </summary>
        public Hl7MessageRequestSoFromPdqBoMapper(SymphoniaFactoryProvider symphoniaFactoryProvider)
        {
            this.symphoniaFactoryProvider = symphoniaFactoryProvider;
            messageHelper = new Hl7MessageHelper();
        }

        public Hl7MessageRequestSo Map(MapComposite<PdqBo, ConfigLoggerComposite<PixV2>> composite)
        {
            config = composite.Source2.Config;
            logger = composite.Source2.Logger;
            // The factory is fetched on each call using the current logger rather than cached at
            // construction.
            symphoniaFactory = symphoniaFactoryProvider.GetFactory(logger);
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper Map() called.");
            var result = new Hl7MessageRequestSo();

            try
            {
                var source = composite.Source1;
                // One generated id is written into the message header and returned as
                // MessageControlId, and the query builders derive their query ids from it.
                var msgId = MessageIdHelper.GenerateMessageId();

                IMessageElement rootElement;
                // The processor type must match exactly, including case; for example, "meditech"
                // falls to the default case and throws.
                switch (config.ProcessorType)
                {
                    case "Meditech":
                        rootElement = symphoniaFactory.CreateMessage("QRYA19");
                        SetQueryMessage(rootElement, source, msgId);
                        break;

                    case "GalraNoMPI":
                        rootElement = symphoniaFactory.CreateMessage("QBPQ22");
                        SetPdqMessage(rootElement, source, msgId);
                        break;

                    default:
                        throw new InvalidOperationException("The EMPI processor type [{0}] is not supported.".FormatStr(config.ProcessorType));
                }

                // Encoding happens only after every segment is set, and the result is filled only
                // on success.
                result.Message = rootElement.GetEncodedValue();
                result.MessageControlId = msgId;
                logger.Trace("Hl7MessageRequestSoFromPdqBoMapper Map() was successful.");
            }
            catch (Exception ex)
            {
                // The exception goes to the central handler and is then rethrown unchanged, so
                // callers still see the failure.
                ExceptionHandler.HandleException(ex);
                throw;
            }
            return result;
        }

        /// <summary>
        /// MSH must be set before QRD, because QRD copies its QueryID from MSH/MessageControlID.
        /// </summary>
        private void SetQueryMessage(IMessageElement qryRoot, PdqBo source, string messageId)
        {
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetQueryMessage() was called.");
            SetQueryMsh(qryRoot, messageId);
            SetQueryQrd(qryRoot, source);
            SetQueryQrf(qryRoot, source);
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetQueryMessage() was successful.");
        }

        /// <summary>
        /// Fills the QRF segment. A Birthday left at default(DateTime) counts as unknown and is not
        /// sent.
        /// </summary>
        private void SetQueryQrf(IMessageElement qryRoot, PdqBo source)
        {
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetQueryQRF() was called.");

            string birthday = "";
            if (source.PatientFilter.Birthday != default(DateTime))
            {
                birthday = source.PatientFilter.Birthday.ToString("yyyyMMdd");
            }

            qryRoot.GetElementAt("QRFMeditech/WhereSubjectFilter").SetEncodedValue("EPI");
            // A new repetition is appended for the subject filter data, and each value below is
            // written into it only when non-empty.
            IMessageElement otherQryData = qryRoot.GetElementAt("QRFMeditech/OtherQRYSubjectFilter").AppendElement();

            // Name parts are uppercased before sending. A null Last, First or Middle name is
            // treated as empty and left unset.
            SetValueNotEmpty(otherQryData.GetElementAt("LastName"), (source.PatientFilter.NameInfo.Last ?? "").ToUpper());
            SetValueNotEmpty(otherQryData.GetElementAt("FirstName"), (source.PatientFilter.NameInfo.First ?? "").ToUpper());
            SetValueNotEmpty(otherQryData.GetElementAt("MiddleName"), (source.PatientFilter.NameInfo.Middle ?? "").ToUpper());
            SetValueNotEmpty(otherQryData.GetElementAt("Type"), "S");
            SetValueNotEmpty(otherQryData.GetElementAt("Sex"), source.PatientFilter.Sex);
            SetValueNotEmpty(otherQryData.GetElementAt("Birthday"), birthday);
            // The SSN is sent only when the configuration enables it for this processor.
            if (config.MeditechSendSsn)
            {
                SetValueNotEmpty(otherQryData.GetElementAt("SSN"), source.PatientFilter.Ssn);
            }

            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetQueryQRF() was successful.");
        }

        /// <summary>
        /// Leaves the element untouched for null or empty values, so empty fields are omitted
        /// rather than cleared.
        /// </summary>
        private void SetValueNotEmpty(IMessageElement element, string value)
        {
            if (value.IsNullOrEmpty())
            {
                return;
            }

            element.Value = value;
        }

        private void SetQueryQrd(IMessageElement qryRoot, PdqBo source)
        {
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetQueryQRD() was called.");

            // Uses local time at minute precision in yyyyMMddHHmm form, whereas MSH uses seconds.
            qryRoot.GetElementAt("QRD/QueryDateTime").SetEncodedValue(DateTime.Now.ToString("yyyyMMddHHmm"));
            qryRoot.GetElementAt("QRD/QueryFormatCode").Value = "R";
            qryRoot.GetElementAt("QRD/QueryPriority").Value = "I";
            // Copies the control id already written by SetQueryMsh, so the query id equals the
            // message id.
            qryRoot.GetElementAt("QRD/QueryID").Value = qryRoot.GetElementAt("MSH/MessageControlID").Value;
            // Asks for at most 50 records.
            qryRoot.GetElementAt("QRD/QuantityLimitedRequest/Quantity").Value = "50";
            qryRoot.GetElementAt("QRD/QuantityLimitedRequest/Units/Code").Value = "RD";
            qryRoot.GetElementAt("QRD/WhatSubjectFilter/Code").Value = "DEM";
            var deptCode = config.EmpiDeptCode;
            // An empty configured department code falls back to "II".
            qryRoot.GetElementAt("QRD/WhatDepartmentDataCode/Code").Value = deptCode.Length > 0 ? deptCode : "II";

            // The external id is sent in the who-subject surname field unless it is empty or
            // exactly two double-quote characters.
            if (!string.IsNullOrEmpty(source.PatientFilter.ExternalPatientId) && source.PatientFilter.ExternalPatientId != @"""""")
            {
                qryRoot.GetElementAt("QRD/WhoSubjectFilter/FamilyName/Surname").Value = source.PatientFilter.ExternalPatientId;
            }

            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetQueryQRD() was successful.");
        }

        private void SetQueryMsh(IMessageElement qryRoot, string messageId)
        {
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetQueryMSH() was called.");

            // The header time is local time with seconds, in yyyyMMddHHmmss form.
            qryRoot.GetElementAt("MSH/DateTimeOfMessage").SetEncodedValue(DateTime.Now.ToString("yyyyMMddHHmmss"));
            qryRoot.GetElementAt("MSH/MessageControlID").Value = messageId;
            qryRoot.GetElementAt("MSH/SendingApplication/Name").Value = "QRFService";
            qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.5";
            qryRoot.GetElementAt("MSH/CharacterSet").SetEncodedValue("ASCII");

            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetQueryMSH() was successful.");
        }

        /// <summary>
        /// Follows the same ordering as the query form: MSH, then QPD, which reuses the message id
        /// for its query tag, then RCP.
        /// </summary>
        private void SetPdqMessage(IMessageElement qryRoot, PdqBo source, string messageId)
        {
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetPdqMessage() was called.");
            SetPdqMsh(qryRoot, messageId);
            SetPdqQpd(qryRoot, source, messageId);
            SetPdqRcp(qryRoot);
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetPdqMessage() was successful.");
        }

        private void SetPdqMsh(IMessageElement qryRoot, string messageId)
        {
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetPdqMSH() was called.");

            // Base header fields come from configuration; the fields below are written after the
            // helper, so they take precedence over anything it set there.
            messageHelper.AppendMessageHeader(qryRoot, config.MessageHeader, messageId);

            if (config.QueryIhe)
            {
                // In IHE mode the message structure is declared as QBP_Q21 even though a Q22
                // template is used.
                qryRoot.GetElementAt("MSH/MessageType/MessageStructure").SetEncodedValue("QBP_Q21");
            }
            qryRoot.GetElementAt("MSH/VersionID/VersionID").Value = "2.5";
            qryRoot.GetElementAt("MSH/ProcessingID").SetEncodedValue("P");
            qryRoot.GetElementAt("MSH/AcceptAcknowledgementType").SetEncodedValue("AL");

            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetPdqMSH() was successful.");
        }

        private void SetPdqRcp(IMessageElement qryRoot)
        {
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetPdqRCP() was called.");

            qryRoot.GetElementAt("RCP/QueryPriority").Value = "I";
            // A missing configured limit defaults to 10 records.
            qryRoot.GetElementAt("RCP/QuantityLimitedRequest/Quantity").Value = config.RcpRequestQuantityLimit ?? "10";
            qryRoot.GetElementAt("RCP/QuantityLimitedRequest/Units/Code").Value = "RD";

            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetPdqRCP() was successful.");
        }

        /// <summary>
        /// Builds the QPD segment. Each non-empty search value becomes one SegmentFieldName/Value
        /// repetition in the demographics filter, in the order of the calls below, and the domains
        /// to return are set last.
        /// </summary>
        private void SetPdqQpd(IMessageElement qryRoot, PdqBo source, string messageId)
        {
            var appInfo = config.ApplicationInfo;
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetPdqQPD() was called.");

            bool useInternalPatientIdAsPersonNbr = false;
            var messageQueryName = config.QpdMessageQueryName ?? "";
            // An empty or null configured query name falls back to the Q22 find-candidates
            // default.
            qryRoot.GetElementAt("QPD_Q22/MessageQueryName").SetEncodedValue(messageQueryName.Length > 0 ? messageQueryName : "Q22^Find Candidates");
            // The query tag is the message id prefixed with QRY; for example, id 123 gives QRY123.
            qryRoot.GetElementAt("QPD_Q22/QueryTag").Value = string.Format("QRY{0}", messageId);

            IMessageElement demographicsFilter = qryRoot.GetElementAt("QPD_Q22/DemographicsFilter");
            // In IHE mode the surname goes to component PID.5.1.1 and is uppercased; otherwise
            // PID.5.1 gets it as typed. The first name is uppercased in both modes.
            if (!string.IsNullOrEmpty(source.PatientFilter.NameInfo.Last))
            {
                if(config.QueryIhe){
                    AppendDemographicsFilter(demographicsFilter, "@PID.5.1.1", source.PatientFilter.NameInfo.Last.ToUpper());
                }else{
                    AppendDemographicsFilter(demographicsFilter, "@PID.5.1", source.PatientFilter.NameInfo.Last);
                }
            }
            if (!string.IsNullOrEmpty(source.PatientFilter.NameInfo.First))
            {
                AppendDemographicsFilter(demographicsFilter, "@PID.5.2", source.PatientFilter.NameInfo.First.ToUpper());
            }
            if (!string.IsNullOrEmpty(source.PatientFilter.MothersMaidenName))
            {
                AppendDemographicsFilter(demographicsFilter, "@PID.6.1.1", source.PatientFilter.MothersMaidenName);
            }
            // Splits the home phone into area code and local number. The pattern is not anchored,
            // so 1-555-123-4567 matches at 555-123-4567 and gives area 555 and number 1234567.
            if (!string.IsNullOrEmpty(source.PatientFilter.HomePhone))
            {
                string phoneArea = null;
                string phoneNumber = null;

                var phonePatternMatch = System.Text.RegularExpressions.Regex.Match(source.PatientFilter.HomePhone, @"(\d{3})-(\d{3}-\d{4})");
                if (phonePatternMatch.Success)
                {
                    phoneArea = phonePatternMatch.Groups[1].Value;
                    phoneNumber = phonePatternMatch.Groups[2].Value.Replace("-", "");
                }
                else
                {                    
                    // This rewrites HomePhone on the source object itself, so the caller sees the
                    // shortened value afterwards.
                    if (source.PatientFilter.HomePhone.StartsWith("1-")){
                        source.PatientFilter.HomePhone = source.PatientFilter.HomePhone.Substring(2);
                    }

                    var strippedPhone = source.PatientFilter.HomePhone
                                            .Replace("(", "")
                                            .Replace( ")", "")
                                            .Replace("-", "");

                    // Fallback after removing parentheses and dashes: (555)1234567 becomes
                    // 5551234567, which splits into 555 and 1234567. With fewer than four
                    // characters both parts stay null, and both filters are still appended with
                    // null values.
                    if (strippedPhone.Length >= 4)
                    {
                        phoneArea = strippedPhone.Substring(0, 3);
                        phoneNumber = strippedPhone.Substring(3);
                    }
                }
                AppendDemographicsFilter(demographicsFilter, "@PID.13.6", phoneArea);                
                AppendDemographicsFilter(demographicsFilter, "@PID.13.7", phoneNumber);
            }
            // Address parts are sent only in IHE mode, each one only when non-empty.
            if(config.QueryIhe && source.PatientFilter.Address != null){
                if (!source.PatientFilter.Address.Address1.IsNullOrEmpty())
                {
                    AppendDemographicsFilter(demographicsFilter, "@PID.11.1.1", source.PatientFilter.Address.Address1);
                }
                if (!source.PatientFilter.Address.Address2.IsNullOrEmpty())
                {
                    AppendDemographicsFilter(demographicsFilter, "@PID.11.2", source.PatientFilter.Address.Address2);
                }
                if (!source.PatientFilter.Address.City.IsNullOrEmpty())
                {
                    AppendDemographicsFilter(demographicsFilter, "@PID.11.3", source.PatientFilter.Address.City);
                }
                if (!source.PatientFilter.Address.State.IsNullOrEmpty())
                {
                    AppendDemographicsFilter(demographicsFilter, "@PID.11.4", source.PatientFilter.Address.State);
                }
                if (!source.PatientFilter.Address.ZipCode.IsNullOrEmpty())
                {
                    AppendDemographicsFilter(demographicsFilter, "@PID.11.5", source.PatientFilter.Address.ZipCode);
                }
                if (!source.PatientFilter.Address.CountryCode.IsNullOrEmpty())
                {
                    AppendDemographicsFilter(demographicsFilter, "@PID.11.6", source.PatientFilter.Address.CountryCode);
                }
                if (!source.PatientFilter.Address.AddressTypeCode.IsNullOrEmpty())
                {
                    AppendDemographicsFilter(demographicsFilter, "@PID.11.7", source.PatientFilter.Address.AddressTypeCode);
                }
            }
            // Chooses which identifier path is taken below; without an external id, neither path
            // runs.
            if (config.UsePersonNbrAsPatientId)
            {
                useInternalPatientIdAsPersonNbr = true;
            }

            // This reads the same setting checked at the PID.3.4.2 step, so on the person-number
            // path the OID and the ISO type are always added together.
            bool includeAssigningAuthorityInSendingFacility = config.AssigningAuthorityIdTypeInDemographicsFilter;
            // Identifiers are sent only when ExternalPatientId is non-empty. With
            // UsePersonNbrAsPatientId set, the internal id and the sending-system authority are
            // sent instead, and nothing is sent if the internal id is empty. Otherwise the
            // external id goes with the external-system name and OID.
            if (!string.IsNullOrEmpty(source.PatientFilter.ExternalPatientId))
            {
                if (useInternalPatientIdAsPersonNbr)
                {
                    if (!string.IsNullOrEmpty(source.PatientFilter.InternalPatientId))
                    {
                        AppendDemographicsFilter(demographicsFilter, "@PID.3.1", source.PatientFilter.InternalPatientId.Trim());
                        if (!appInfo.SendingSystem.Name.IsNullOrEmpty())
                        {
                            AppendDemographicsFilter(demographicsFilter, "@PID.3.4.1", appInfo.SendingSystem.Name);
                        }

                        // Adds the sending-system OID, and the same setting also adds the ISO
                        // type.
                        if (config.AssigningAuthorityIdTypeInDemographicsFilter)
                        {
                            AppendDemographicsFilter(demographicsFilter, "@PID.3.4.2", appInfo.SendingSystem.Oid);
                        }
                        if (includeAssigningAuthorityInSendingFacility)
                        {
                            AppendDemographicsFilter(demographicsFilter, "@PID.3.4.3", "ISO");
                        }
                    }
                }
                else
                {
                    AppendDemographicsFilter(demographicsFilter, "@PID.3.1", source.PatientFilter.ExternalPatientId);
                    if (!string.IsNullOrEmpty(appInfo.ExternalSystem.Name))
                    {
                        AppendDemographicsFilter(demographicsFilter, "@PID.3.4.1", appInfo.ExternalSystem.Name);
                    }

                    if (!string.IsNullOrEmpty(appInfo.ExternalSystem.Oid))
                    {
                        AppendDemographicsFilter(demographicsFilter, "@PID.3.4.2", appInfo.ExternalSystem.Oid);
                    }
                    if (includeAssigningAuthorityInSendingFacility)
                    {
                        AppendDemographicsFilter(demographicsFilter, "@PID.3.4.3", "ISO");
                    }
                }
            }
            // A default(DateTime) birthday is skipped. Other birthdays go as yyyyMMdd to PID.7.1
            // in IHE mode, or to PID.7 otherwise.
            string birthday = "";
            if (source.PatientFilter.Birthday != default(DateTime))
            {
                birthday = source.PatientFilter.Birthday.ToString("yyyyMMdd");
            }

            if (birthday.Length > 0)
            {
                AppendDemographicsFilter(demographicsFilter, config.QueryIhe ? "@PID.7.1" : "@PID.7", birthday);
            }
            // Sex and SSN go to PID.8 and PID.19 as given, each only when non-empty.
            if (!string.IsNullOrEmpty(source.PatientFilter.Sex))
            {
                AppendDemographicsFilter(demographicsFilter, "@PID.8", source.PatientFilter.Sex);
            }
            if (!string.IsNullOrEmpty(source.PatientFilter.Ssn))
            {
                AppendDemographicsFilter(demographicsFilter, "@PID.19", source.PatientFilter.Ssn);
            }

            // One domain repetition is always appended. Its authority fields are filled only when
            // an external-system OID is configured; otherwise it stays empty.
            IMessageElement field19 = qryRoot.GetElementAt("QPD_Q22/WhatDomainsReturned").AppendElement();

            if (!string.IsNullOrEmpty(appInfo.ExternalSystem.Oid))
            {
                // The authority name is added only in IHE mode, while the OID and the ISO type are
                // always added once an OID is present.
                if(config.QueryIhe){
                    field19.GetElementAt("AssigningAuthority/Name").Value = appInfo.ExternalSystem.Name;
                }
                field19.GetElementAt("AssigningAuthority/ID").Value = appInfo.ExternalSystem.Oid;
                field19.GetElementAt("AssigningAuthority/IDType").Value = "ISO";
            }
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper SetPdqQPD() was successful.");
        }

        /// <summary>
        /// Each call appends a new repetition, so values are never merged and the call order
        /// decides their order in the message.
        /// </summary>
        private void AppendDemographicsFilter(IMessageElement demographicsFilter, string strName, string strValue)
        {
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper AppendDemographicsFilter() was called.");
            IMessageElement demographicsData = demographicsFilter.AppendElement();
            demographicsData.GetElementAt("SegmentFieldName").Value = strName;
            demographicsData.GetElementAt("Value").Value = strValue;
            logger.Trace("Hl7MessageRequestSoFromPdqBoMapper AppendDemographicsFilter() was successful.");
        }
    }
}
