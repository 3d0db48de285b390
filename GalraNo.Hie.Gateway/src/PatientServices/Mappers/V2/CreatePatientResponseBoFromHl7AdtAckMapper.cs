/*
 * Parses a raw HL7 v2 reply to a create-patient request and turns it into a CreatePatientResultsBo
 * carrying an error text, the control ID it answers and, for Meditech, the created patient. Map
 * stores the per-call config, logger, parser and helper in fields, and the private helpers read
 * them, so the helpers work only after Map has set these. Meditech replies go through
 * ProcessQueryCreateAck, which calls CheckForAck, and a patient is built from the first
 * query-response group only when no error text comes back. Any other processor type only takes an
 * ERR message from an ACK, through CheckForAdtAck.
 */
#region

using System;
using System.Collections.Generic;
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
    public class CreatePatientResponseBoFromHl7AdtAckMapper : IMapper<MapComposite<string, ConfigLoggerComposite<PixV2>>, CreatePatientResultsBo>
    {
        private readonly SymphoniaFactoryProvider symphoniaFactoryProvider;
        private PixV2 config;
        private ICoreLogger logger;
        private Hl7MessageHelper messageHelper;
        private MessageFactory symphoniaFactory;

        public CreatePatientResponseBoFromHl7AdtAckMapper(SymphoniaFactoryProvider symphoniaFactoryProvider)
        {
            this.symphoniaFactoryProvider = symphoniaFactoryProvider;
        }

        /// <summary>
        /// Each call replaces the config, logger, factory and helper fields before any helper runs,
        /// and every helper below depends on that order.
        /// </summary>
        public CreatePatientResultsBo Map(MapComposite<string, ConfigLoggerComposite<PixV2>> composite)
        {
            config = composite.Source2.Config;
            logger = composite.Source2.Logger;
            symphoniaFactory = symphoniaFactoryProvider.GetFactory(logger);
            messageHelper = new Hl7MessageHelper();
            logger.Trace("CreatePatientResponseBoFromHl7AdtAckMapper.Map() was called.");
            var responseElement = symphoniaFactory.Parse(composite.Source1);
            var rtnValue = new CreatePatientResultsBo();
            var ackMessage = rtnValue.Ack;
            // The processor type is compared ignoring case, so "meditech" or "MEDITECH" also
            // selects the query-response path.
            if (String.Compare(config.ProcessorType, "Meditech", true) == 0)
            {
                ackMessage.ErrorMessage = ProcessQueryCreateAck(responseElement);
                // An empty or null error text is the only sign of success; the patient is read
                // from QUERY_RESPONSE[0] alone, so any further response groups are not mapped.
                if (ackMessage.ErrorMessage.IsNullOrEmpty())
                    rtnValue.PatientBo = BuildPatientFromQueryRsp(responseElement.GetElementAt("QUERY_RESPONSE[0]"));
            }
            else
            {
                ackMessage.ErrorMessage = CheckForAdtAck(responseElement);
            }
            logger.Trace("CreatePatientResponseBoFromHl7AdtAckMapper.Map() succeeded");
            // The control ID is read after either branch, including when an error text was set.
            rtnValue.OriginalMessageControlId = responseElement.GetElementAt("MSA/MessageControlID").Value;
            return rtnValue;
        }

        /// <summary>
        /// Copies the PID fields of one query-response group into a PatientBo; codes get a
        /// description only for the ethnic group, language and race, which carry a Text component.
        /// </summary>
        private PatientBo BuildPatientFromQueryRsp(IMessageElement element)
        {
            logger.Trace("BuildPatientFromQueryRSP() was called.");
            var result = new PatientBo
            {
                ExternalId = element.GetElementAt("PID/PatientID/ID").Value,
                NameInfo = messageHelper.ExtractNameInfo(element),
                MothersMaidenName = element.GetElementAt("PID/MothersMaidenName/Surname").Value
            };

            // ParseExact demands exactly the yyyyMMdd form, e.g. "19800101" parses to 1 January
            // 1980, while "198001011230" or an empty value throws; the empty catch swallows that
            // and leaves Birthday unassigned.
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

            // One CodeBo per repetition of the Race field, in message order; with zero repetitions
            // the list stays empty rather than null.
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
            logger.Trace("BuildPatientFromQueryRSP() succeeded");
            return result;
        }

        /// <summary>
        /// Returns an empty string when the reply is a usable ADR^A19 answer, otherwise the text
        /// explaining why creation is treated as failed.
        /// </summary>
        private string ProcessQueryCreateAck(IMessageElement pAck)
        {
            logger.Trace("CreatePatientResponseBoFromHl7AdtAckMapper.ProcessQueryCreateAck() Called");
            string failureReasonAckString = CheckForAck(pAck);

            // if we get a value for failureReasonAckString then the 
            // ack is not one we can analyze, so just return
            if (!string.IsNullOrEmpty(failureReasonAckString))
                return failureReasonAckString;

            // check for empty patient response
            if (pAck.GetElementAt("MSA/ErrorCondition_DEPRECATED/Code").Value ==
                "No Match for Query")
            {
                logger.Trace("FindPatient() No Patients found");
                // A query that matched nobody means the create produced no patient, so this is
                // reported as a failure and Map skips building one.
                failureReasonAckString = "Failed to create patient on EMPI";
            }

            return failureReasonAckString;
        }

        /// <summary>
        /// Only a message named ACK is inspected, and only its ERR error message counts; an ACK
        /// without ERR text, or any other message type, yields an empty string, which Map treats as
        /// success.
        /// </summary>
        private string CheckForAdtAck(IMessageElement pAck)
        {
            logger.Trace("CreatePatientResponseBoFromHl7AdtAckMapper.CheckForADTAck() Called");

            string failureReasonAckString = string.Empty;
            if (pAck.Name == "ACK")
            {
                failureReasonAckString = pAck.GetElementAt("ERR/ErrorMessage")
                    .GetEncodedValue();
                if (failureReasonAckString != "") return failureReasonAckString;
            }
            logger.Trace("CreatePatientResponseBoFromHl7AdtAckMapper.CheckForADTAck() Succeeded");
            return failureReasonAckString;
        }


        /// <summary>
        /// Returns an empty string when the reply passes; for an ACK it returns the first non-empty
        /// of the ERR error message and the MSA text, falling back to a generic message, so an ACK
        /// never passes.
        /// </summary>
        private string CheckForAck(IMessageElement pAck)
        {
            logger.Trace("CreatePatientResponseBoFromHl7AdtAckMapper.CheckForAck() Called");

            if (pAck.Name == "ACK")
            {
                var errorMsg = pAck.GetElementAt("ERR/ErrorMessage")
                    .GetEncodedValue();
                if (errorMsg != string.Empty) return errorMsg;
                errorMsg = pAck.GetElementAt("MSA/TextMessage_DEPRECATED").Value;
                if (errorMsg != string.Empty) return errorMsg;
                return "Unknown error reported in message sent to host";
            }
            // The type check applies only when ProcessorType is exactly "Meditech", and the
            // message name is compared in its caret-free form "ADRA19".
            if (config.ProcessorType == "Meditech")
            {
                if (pAck.Name != "ADRA19")
                    return
                        $"The message response was not of type ADRA19, returned type : {pAck.Name} ";
            }
            logger.Trace("CreatePatientResponseBoFromHl7AdtAckMapper.CheckForAck() Succeeded");
            return string.Empty;
        }
    }
}
