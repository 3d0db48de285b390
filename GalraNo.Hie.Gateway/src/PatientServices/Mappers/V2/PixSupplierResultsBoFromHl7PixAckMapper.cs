/*
 * Parses a raw HL7 v2 PIX query reply into a PixSupplierResultsBo holding the answered control ID,
 * an error text, the echoed query and one patient. Map first runs ProcessPixAck, which requires an
 * RSP^K23 reply with at least one QUERY_RESPONSE group; only then are the query text, a formatted
 * person identifier and the patient read. The patient builder picks the external ID by matching
 * assigning authorities against the configured external system OID and then reads the remaining
 * PID fields. Config and logger are stored in fields by Map, so the helpers depend on Map having
 * set them first.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.Gateway.PatientServices.BusinessObjects;
using Dravonix.Symphonia3;

#endregion

namespace GalraNo.Hie.Gateway.PatientServices.Mappers.V2
{
    public class PixSupplierResultsBoFromHl7PixAckMapper :
        IMapper<MapComposite<string, ConfigLoggerComposite<PixV2>>, PixSupplierResultsBo>
    {
        private readonly Hl7MessageHelper messageHelper;
        private readonly SymphoniaFactoryProvider symphoniaFactoryProvider;
        private PixV2 config;
        private ICoreLogger logger;
        private MessageFactory symphoniaFactory;

        #region Constructors

        public PixSupplierResultsBoFromHl7PixAckMapper(SymphoniaFactoryProvider symphoniaFactoryProvider)
        {
            this.symphoniaFactoryProvider = symphoniaFactoryProvider;
            messageHelper = new Hl7MessageHelper();
        }

        #endregion

        #region Methods

        /// <summary>
        /// The control ID is read whether or not an error was found; when an error text is present,
        /// QueryMessage, Message and Patient are not assigned.
        /// </summary>
        public PixSupplierResultsBo Map(MapComposite<string, ConfigLoggerComposite<PixV2>> composite)
        {
            config = composite.Source2.Config;
            logger = composite.Source2.Logger;
            symphoniaFactory = symphoniaFactoryProvider.GetFactory(logger);
            logger.Trace("Hl7AckPixBoMapper.Map() called");
            var pixAck = symphoniaFactory.Parse(composite.Source1);
            var results = new PixSupplierResultsBo();
            var ackMessage = results.AckBo;

            ackMessage.ErrorMessage = ProcessPixAck(pixAck);
            if (ackMessage.ErrorMessage.IsNullOrEmpty())
            {
                ackMessage.QueryMessage = GetQueryMsg(pixAck);
                ackMessage.Message = GetPatientInfo(pixAck);
                // The whole QUERY_RESPONSE group is passed, and the builder resolves its PID paths
                // relative to it.
                results.Patient = ProcessResponse(pixAck.GetElementAt("QUERY_RESPONSE"));
            }
            results.OriginalMessageControlId = pixAck.GetElementAt("MSA/MessageControlID").Value;
            logger.Trace("Hl7AckPixBoMapper.Map() succeeded");
            return results;
        }

        /// <summary>
        /// ExternalId is the first non-empty identifier whose assigning authority equals the
        /// configured OID ignoring case; for example ("", OID) is skipped and ("789", OID) wins.
        /// With ThrowOnEmptyExternalId set and no match, it throws before any other field is read.
        /// </summary>
        PatientBo ProcessResponse(IMessageElement element)
        {
            logger.Trace("Hl7AckPixBoMapper.ProcessResponse() Called");
            var result = new PatientBo();

            var patientIdentifierListAuthorityId = config.ApplicationInfo.ExternalSystem.Oid;

            for (int i = 0; i < element.GetElementAt("PID/PatientIdentifierList").Count; i++)
            {
                var patientId =
                    element.GetElementAt("PID/PatientIdentifierList[" + i + "]/ID")
                        .GetEncodedValue();
                var assignAuthorityId =
                    element.GetElementAt("PID/PatientIdentifierList[" + i + "]/AssigningAuthority/ID")
                        .GetEncodedValue();
                if (patientId.Length > 0 &&
                    String.Compare(assignAuthorityId, patientIdentifierListAuthorityId, true) == 0)
                {
                    result.ExternalId = patientId;
                    break;
                }
            }
            if (config.ThrowOnEmptyExternalId && String.IsNullOrEmpty(result.ExternalId))
            {
                throw new Exception("External patient id is empty.");
            }

            result.NameInfo = messageHelper.ExtractNameInfo(element);
            result.MothersMaidenName = element.GetElementAt("PID/MothersMaidenName/Surname").Value;
            // GetDateOfBirth drops any text from the first "+" onward before conversion.
            result.Birthday = GetDateOfBirth(element.GetElementAt("PID/BirthDateTime").Value);
            result.Sex = element.GetElementAt("PID/Sex").Value;
            result.Address = messageHelper.ExtractAddress(element);

            // Only subversion 2.4 uses the plain phone extractor; every other subversion uses the
            // XTN extractor.
            result.Phones = config.Hl7V2SubVersion.Equals(Hl7V2SubVersion.Version2_4)
                ? messageHelper.ExtractPhoneNumbers(element)
                : messageHelper.ExtractXtnPhoneNumbers(element);
            result.Ssn = new NGValue(element.GetElementAt("PID/SSN").Value).GetNGSSN();
            result.DateOfDeath = new NGValue(element.GetElementAt("PID/DateOfDeath").Value).GetDateTimeSafe();
            result.DeceasedFlag = element.GetElementAt("PID/DeathIndicator").Value;
            result.Religion = new CodeBo { Code = element.GetElementAt("PID/Religion/Code").Value };
            result.MaritalStatus = new CodeBo { Code = element.GetElementAt("PID/MaritalStatus/Code").Value };

            result.Ethnicity = new CodeBo
            {
                Code = element.GetElementAt("PID/EthnicGroup/Code").Value,
                Description = element.GetElementAt("PID/EthnicGroup/Text").Value
            };
            result.Language = new CodeBo
            {
                Code = element.GetElementAt("PID/Language/Code").Value,
                Description = element.GetElementAt("PID/Language/Text").Value
            };
            result.Races = new List<CodeBo>();
            var races = element.GetElementAt("PID/Race");
            for (int i = 0; i < races.Count; i++)
            {
                result.Races.Add(new CodeBo
                {
                    Code = races[i].GetElementAt("Code").Value,
                    Description = races[i].GetElementAt("Text").Value
                });
            }
            logger.Trace("Hl7AckPixBoMapper.ProcessResponse() succeeded");
            return result;
        }

        /// <summary>
        /// Example: "19800101+0500" has '+' at index 8 and becomes "19800101"; input without '+' is
        /// converted unchanged, and null input would throw on IndexOf.
        /// </summary>
        private DateTime GetDateOfBirth(string input)
        {
            // solve the case DD+HH:MM:SS.SSSS+T_ZONE+000
            int plusChar = input.IndexOf('+');
            if (plusChar != -1)
            {
                // we need to strip off the timestamp remainder
                input = input.Substring(0, plusChar);
            }
            return new NGValue(input).GetDateTimeSafe();
        }

        /// <summary>
        /// A CheckForAck failure is returned as is; a valid RSP^K23 with zero QUERY_RESPONSE groups
        /// is reported as "GetPatientIdentifier failed.", which also keeps Map from building a
        /// patient.
        /// </summary>
        private string ProcessPixAck(IMessageElement pixAck)
        {
            logger.Trace("Hl7AckPixBoMapper.ProcessPixAck() called");
            string returnMessage = CheckForAck(pixAck);
            if (!returnMessage.IsNullOrEmpty()) return returnMessage;
            if (pixAck.GetElementAt("QUERY_RESPONSE").Count == 0)
                returnMessage = string.Format("GetPatientIdentifier failed.");
            logger.Trace("Hl7AckPixBoMapper.ProcessPixAck() succeeded");
            return returnMessage;
        }

        private string GetQueryMsg(IMessageElement pixAck)
        {
            logger.Trace("Hl7AckPixBoMapper.GetQueryMsg() called");
            string queryMsg = string.Empty;
            // Only a reply named "RSPK23" yields text, namely the whole QPD_Q23 segment in encoded
            // form; Map calls this only after CheckForAck has required that name.
            if (pixAck.Name == "RSPK23")
            {
                queryMsg = pixAck.GetElementAt("QPD_Q23").GetEncodedValue();
            }
            logger.Trace("Hl7AckPixBoMapper.GetQueryMsg() succeeded");
            return queryMsg;
        }

        /// <summary>
        /// Builds "ID^^^authority name&amp;authority ID&amp;ISO" from the echoed QPD_Q23 person
        /// identifier, e.g. "123", "HOSP" and "1.2.3" become "123^^^HOSP&amp;1.2.3&amp;ISO"; the
        /// result is empty when the segment is missing.
        /// </summary>
        private string GetPatientInfo(IMessageElement pixAck)
        {
            logger.Trace("Hl7AckPixBoMapper.GetPatientInfo() called");
            string msgValue = string.Empty;
            if (pixAck.Name == "RSPK23" && !pixAck.GetElementAt("QPD_Q23").IsEmpty)
            {
                msgValue = string.Format("{0}^^^{1}&{2}&ISO",
                    pixAck.GetElementAt("QPD_Q23/PersonIdentifier/ID").GetEncodedValue(),
                    pixAck.GetElementAt("QPD_Q23/PersonIdentifier/AssigningAuthority/Name").GetEncodedValue(),
                    pixAck.GetElementAt("QPD_Q23/PersonIdentifier/AssigningAuthority/ID").GetEncodedValue());
            }
            logger.Trace("Hl7AckPixBoMapper.GetPatientInfo() succeeded");
            return msgValue;
        }

        #region utility methods

        /// <summary>
        /// An ACK never passes: the result is the first non-empty of the ERR message and the MSA
        /// text, else a generic message. Any name other than "RSPK23" fails with the returned type,
        /// whatever the processor type.
        /// </summary>
        private string CheckForAck(IMessageElement pixAck)
        {
            logger.Trace("Hl7AckPixBoMapper.CheckForAck() Called");
            if (pixAck.Name == "ACK")
            {
                var errorMsg = pixAck.GetElementAt("ERR/ErrorMessage")
                    .GetEncodedValue();
                if (errorMsg != string.Empty) return errorMsg;
                errorMsg = pixAck.GetElementAt("MSA/TextMessage_DEPRECATED").Value;
                return errorMsg != string.Empty ? errorMsg : "Unknown error reported in message sent to host";
            }
            if (pixAck.Name != "RSPK23")
                return
                    $"The message response was not of type RSP^K23, returned type : {pixAck.Name} ";
            logger.Trace("Hl7AckPixBoMapper.CheckForAck() Succeeded");
            return string.Empty;
        }

        #endregion

        #endregion
    }
}
