/*
 * Parses a raw HL7 v2 PDQ reply and fills a PdqSupplierResultsBo with the answered control ID, an
 * error text, the echoed query filter and the matched patients. Map picks a path by processor
 * type: each path validates the message type through CheckForAck, then looks for no-match or error
 * markers, and patients are built only when that yields no error text. ProcessResponse turns every
 * QUERY_RESPONSE group into a PatientBo, using the shorter Meditech builder or the fuller PDQ
 * builder that matches identifiers against the configured external system OID. Config and logger
 * live in fields set by Map, so the helpers must run after it.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using System.Linq;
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
    /// <summary>
    /// Maps an HL7 v2 PDQ (demographic search) reply into a patient collection. It supports the
    /// Meditech and GalraNoMPI processor types; any other type throws.
    /// </summary>
    public class PdqSupplierResultsBoFromHl7PdqAckMapper :
        IMapper<MapComposite<string, ConfigLoggerComposite<PixV2>>, PdqSupplierResultsBo>
    {
        /// <summary>
        /// One helper instance is created per mapper and reused across Map calls.
        /// </summary>
        private readonly Hl7MessageHelper messageHelper;

        private readonly SymphoniaFactoryProvider symphoniaFactoryProvider;
        /// <summary>
        /// Set on each Map call and read by the helpers; null until Map has run once.
        /// </summary>
        private PixV2 config;
        private ICoreLogger logger;
        private MessageFactory symphoniaFactory;

        #region Constructors

        public PdqSupplierResultsBoFromHl7PdqAckMapper(SymphoniaFactoryProvider symphoniaFactoryProvider)
        {
            this.symphoniaFactoryProvider = symphoniaFactoryProvider;
            messageHelper = new Hl7MessageHelper();
        }

        #endregion

        #region Methods

        /// <summary>
        /// The control ID is read from MSA before the processor type is examined, regardless of
        /// whether the reply turns out to be an error.
        /// </summary>
        public PdqSupplierResultsBo Map(MapComposite<string, ConfigLoggerComposite<PixV2>> composite)
        {
            config = composite.Source2.Config;
            symphoniaFactory = symphoniaFactoryProvider.GetFactory(composite.Source2.Logger);
            composite.Source2.Logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.Map() called");
            var pdqAck = symphoniaFactory.Parse(composite.Source1);
            // Until here the composite's logger is used directly; every helper below relies on
            // this field being set.
            logger = composite.Source2.Logger;
            var result = new PdqSupplierResultsBo
            {
                OriginalMessageControlId = pdqAck.GetElementAt("MSA/MessageControlID").Value
            };
            // Matching is exact and case-sensitive; for example "meditech" reaches the default
            // branch and throws.
            switch (config.ProcessorType)
            {
                case "Meditech":
                    result.Ack.QueryMessage = string.Empty;
                    result.Ack.ErrorMessage = ProcessQueryFindAck(pdqAck);
                    break;

                case "GalraNoMPI":
                    result.Ack.ErrorMessage = ProcessPdqFindAck(pdqAck);
                    result.Ack.QueryMessage = GetQueryMsg(pdqAck);
                    break;

                default:
                    throw new InvalidOperationException("The EMPI processor type [{0}] is not supported.".FormatStr(config.ProcessorType));
            }

            // "No Match" is also an error text, so an empty search leaves PatientCollection
            // unassigned instead of holding an empty array.
            if (result.Ack.ErrorMessage.IsNullOrEmpty())
            {
                result.PatientCollection = ProcessResponse(pdqAck.GetElementAt("QUERY_RESPONSE"));
            }
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.Map() succeeded");
            return result;
        }

        /// <summary>
        /// One PatientBo per element of the QUERY_RESPONSE group, in message order, with the
        /// builder chosen per element by processor type. ToArray runs the projection only after
        /// both trace calls, so an exception from a builder follows the "succeeded" trace in the
        /// log.
        /// </summary>
        private PatientBo[] ProcessResponse(IMessageElement queryResponseGroup)
        {
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.ProcessResponse() Called");
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.ProcessResponse() succeeded");
            return queryResponseGroup.Cast<IMessageElement>().Select(element => config.ProcessorType == "Meditech" ? BuildPatientFromQueryRsp(element) : BuildPatientFromPdqRsp(element)).ToArray();
        }


        /// <summary>
        /// Meditech builder: it sets no ethnicity, language, races or date of death, and copies the
        /// SSN and birth date without the NGValue conversions that the PDQ builder applies.
        /// </summary>
        private PatientBo BuildPatientFromQueryRsp(IMessageElement element)
        {
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.BuildPatientFromQueryRSP() Called");
            var result = new PatientBo
            {
                ExternalId = element.GetElementAt("PID/PatientID/ID").Value,
                NameInfo = messageHelper.ExtractNameInfo(element),
                MothersMaidenName = element.GetElementAt("PID/MothersMaidenName/Surname").Value
            };

            // Exact "yyyyMMdd" parse: "19800101" works, while a value with time digits or a "+"
            // suffix throws and the empty catch leaves Birthday unassigned.
            try
            {
                result.Birthday =
                    DateTime.ParseExact(element.GetElementAt("PID/BirthDateTime").Value, "yyyyMMdd", null);
            }
            catch
            {
            }

            result.Sex = element.GetElementAt("PID/Sex").Value;
            result.Address = messageHelper.ExtractAddress(element);
            result.Phones = messageHelper.ExtractPhoneNumbers(element);
            result.Ssn = element.GetElementAt("PID/SSN").Value;
            result.DeceasedFlag = element.GetElementAt("PID/DeathIndicator").Value;
            result.Religion = new CodeBo {Code = element.GetElementAt("PID/Religion/Code").Value};
            result.MaritalStatus = new CodeBo {Code = element.GetElementAt("PID/MaritalStatus/Code").Value};

            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.BuildPatientFromQueryRSP() succeeded");
            return result;
        }

        /// <summary>
        /// GalraNoMPI path: ExternalId is the first non-empty identifier whose assigning authority
        /// matches the configured external system OID, ignoring case.
        /// </summary>
        private PatientBo BuildPatientFromPdqRsp(IMessageElement element)
        {
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.BuildPatientFromPdqRSP() Called");
            var result = new PatientBo();

            // The OID that an identifier's assigning authority must match for that identifier to
            // become the external ID.
            var patientIdentifierListAuthorityId = config.ApplicationInfo.ExternalSystem.Oid;

            // Example: with repetitions ("123", "OTHER"), ("", configured OID) and ("456",
            // configured OID in different case), the first fails the authority test, the second is
            // empty, and ExternalId becomes "456".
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
            // With the flag off, a patient with no matching identifier is still returned, with
            // ExternalId left empty.
            if (config.ThrowOnEmptyExternalId && String.IsNullOrEmpty(result.ExternalId))
            {
                throw new Exception("External patient id is empty.");
            }

            result.NameInfo = messageHelper.ExtractNameInfo(element);
            result.MothersMaidenName = element.GetElementAt("PID/MothersMaidenName/Surname").Value;
            // The birth date goes through GetDateOfBirth, so any text from the first "+" onward is
            // dropped before conversion.
            result.Birthday = GetDateOfBirth(element.GetElementAt("PID/BirthDateTime").Value);
            result.Sex = element.GetElementAt("PID/Sex").Value;
            result.Address = messageHelper.ExtractAddress(element);
            // Only subversion 2.4 uses the plain phone extractor; every other configured
            // subversion uses the XTN extractor.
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
            // The list stays empty, not null, when there are no Race repetitions.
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
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.BuildPatientFromPdqRSP() succeeded");
            return result;
        }

        /// <summary>
        /// Keeps only the text before the first '+', e.g. "19800101+0500" gives IndexOf 8 and
        /// Substring(0, 8) = "19800101"; input without '+' passes through unchanged. The input must
        /// not be null, since IndexOf is called on it.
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

        private string GetQueryMsg(IMessageElement pAck)
        {
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.GetQueryMsg() Called");

            // The first response packet is an acknowledgment to the query with a _message
            // of type RSP^K22^RSP_K21. This response also will include a query control 
            // segment (QAK) and the original query segment (QPD).  If there are matches to 
            // the query, then additional packets will be sent in response. Each response will
            // be of type RSP^K23^RSP_K23 and will contain a single instance of the 
            // PID segment..
            string queryMsg = string.Empty;
            // Only a reply named "RSPK22" with a non-empty QPD_Q22 segment yields the encoded
            // demographics filter; any other reply gives an empty string.
            if (pAck.Name == "RSPK22" && !pAck.GetElementAt("QPD_Q22").IsEmpty)
            {
                // Sent just in case this fails the query is returned
                queryMsg = pAck.GetElementAt("QPD_Q22/DemographicsFilter")
                    .GetEncodedValue();
            }
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.GetQueryMsg() succeeded");
            return queryMsg;
        }

        /// <summary>
        /// Meditech path: a message-type failure from CheckForAck is returned as is; otherwise the
        /// MSA error-condition code "No Match for Query" becomes "No Match", and anything else
        /// gives an empty string.
        /// </summary>
        private string ProcessQueryFindAck(IMessageElement pAck)
        {
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.ProcessQueryFindAck() Called");
            string failureReasonAckString = CheckForAck(pAck);

            // if we get a value for failureReasonAckString then the 
            // ack is not one we can analyze, so just return
            if (!string.IsNullOrEmpty(failureReasonAckString))
                return failureReasonAckString;

            // check for empty patient response
            if (pAck.GetElementAt("MSA/ErrorCondition_DEPRECATED/Code").Value ==
                "No Match for Query")
            {
                logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.FindPatient() No Patients found");
                failureReasonAckString = "No Match";
            }

            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.ProcessQueryFindAck() succeeded");
            return failureReasonAckString;
        }

        /// <summary>
        /// GalraNoMPI path, reached only after CheckForAck passes. A no-match is recognised from
        /// either the MSA text or a QAK status of "NF" and reported as "No Match"; otherwise an ERR
        /// segment whose HL7 error code ID is not "0" supplies its user message. Any exception
        /// while reading these elements is caught and its message becomes the error text, so Map
        /// receives a failure text instead of an exception.
        /// </summary>
        private string ProcessPdqFindAck(IMessageElement pAck)
        {
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.ProcessPdqFindAck() Called");
            string failureReasonAckString = CheckForAck(pAck);

            // if we get a value for failureReasonAckString then the 
            // ack is not one we can analyze, so just return
            if (!string.IsNullOrEmpty(failureReasonAckString))
                return failureReasonAckString;
            try
            {
                // Empty query result
                var errorResult = pAck.GetElementAt("ERR");
                if (pAck.GetElementAt("MSA/TextMessage_DEPRECATED").GetEncodedValue() == "No Match for Query" ||
                    pAck.GetElementAt("QAK/QueryResponseStatus").GetEncodedValue() == "NF")
                {
                    if (!errorResult.IsEmpty && errorResult.GetElementAt("HL7ErrorCode/ID").Value != "0")
                        failureReasonAckString = errorResult.GetElementAt("UserMessage").Value;
                    logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.ProcessPdqFindAck() No Patients found");
                    failureReasonAckString = "No Match";
                }
                else if (!errorResult.IsEmpty && errorResult.GetElementAt("HL7ErrorCode/ID").Value != "0")
                    failureReasonAckString = errorResult.GetElementAt("UserMessage").Value;
                logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.ProcessPdqFindAck() succeeded");
            }
            catch (Exception ex)
            {
                failureReasonAckString = ex.Message;
            }
            return failureReasonAckString;
        }


        /// <summary>
        /// An ACK never passes: the result is the first non-empty of the ERR error message and the
        /// MSA text, else a generic message. Meditech replies must be named "ADRA19" and every
        /// other processor type must be "RSPK22"; an empty string means the reply can be analysed
        /// further.
        /// </summary>
        private string CheckForAck(IMessageElement pAck)
        {
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.CheckForAck() Called");

            if (pAck.Name == "ACK")
            {
                var errorMsg = pAck.GetElementAt("ERR/ErrorMessage")
                    .GetEncodedValue();
                if (errorMsg != "") return errorMsg;
                errorMsg = pAck.GetElementAt("MSA/TextMessage_DEPRECATED").Value;
                return errorMsg != string.Empty ? errorMsg : "Unknown error reported in message sent to host";
            }
            if (config.ProcessorType == "Meditech")
            {
                if (pAck.Name != "ADRA19")
                    return
                        $"The message response was not of type ADRA19, returned type : {pAck.Name} ";
            }
            else if (pAck.Name != "RSPK22")
            {
                return
                    $"The message response was not of type RSP^K22, returned type : {pAck.Name} ";
            }
            logger.Trace("PdqSupplierResultsBoFromHl7PdqAckMapper.CheckForAck() Succeeded");
            return string.Empty;
        }
    }

    #endregion
}
