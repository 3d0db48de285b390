namespace GalraNo.NextMD.MessageConversion
{
    using System;
    using GalraNo.Erx;
    using GalraNo.Erx.Data;

    /// <summary>
    /// Converts ERX message (using schema 5) to another ERX message (using schema 8)
    /// </summary>
    public class ErxMessageConverter
    {
        #region Member Variables

        /// <summary>
        /// Holds the result of the last Convert call only; it stays empty when a conversion
        /// succeeds or is not supported.
        /// </summary>
        private string validationFailureMessage = string.Empty;

        #endregion

        #region Public Properties

        /// <summary>
        /// Gets validation failure message
        /// </summary>
        /// <value>validation failure message</value>
        public string ValidationFailureMessage
        {
            get 
            { 
                return this.validationFailureMessage; 
            }
        }
        #endregion

        #region  Public Methods
        
        /// <summary>
        /// Converts an ERX message
        /// </summary>
        /// <param name="sourceXmlMessage">Message whose form to convert</param>
        /// <param name="convertedXmlMessage">Converted message</param>
        /// <param name="destinationSchema">The format to convert the message to</param>
        /// <returns>Detailed result of conversion process</returns>
        public ConversionResult Convert(string sourceXmlMessage, out string convertedXmlMessage, enumMessageSchema destinationSchema)
        {
            // Cleared first so that an unsupported or successful call never reports the failure
            // from an earlier call.
            this.validationFailureMessage = string.Empty;
                                                                               
            // Initialize return
            convertedXmlMessage = string.Empty;

            // Get source schema
            enumMessageSchema sourceSchema = Utility.GetSchemaFileName(sourceXmlMessage);

            // Get message type
            MessageIdentifier messageReader = new MessageIdentifier(sourceXmlMessage);
            // Type and source schema are both taken from the message itself; only the destination
            // schema comes from the caller.
            enumMessageType messageType = messageReader.GetMessageType();

            // Only RxHistoryRequest and RxHistoryResponse supported
            if (messageType == enumMessageType.RxHistoryRequest
                && sourceSchema == enumMessageSchema.Schema005
                && destinationSchema == enumMessageSchema.Schema008)
            {
                // Only two paths exist: a request going from schema 5 to schema 8, and a response
                // going from schema 8 to schema 5. The pairs must stay in step with
                // IsConversionSupported.
                RxHistoryRequestReader inReader = new RxHistoryRequestReader(sourceSchema);
                RxHistoryRequestXMLWriter outWriter = new RxHistoryRequestXMLWriter(destinationSchema);

                // Read history request from source XML
                RxHistoryRequest request = inReader.GetRxHistoryRequest(sourceXmlMessage);

                // Hack required by some vendors at the time v4.0.4 added support for new schema
                VerifyTECommunications(request.Patient.ContactNumbers);
                // Both the patient and prescriber lists are checked; the helper leaves a null list
                // alone but expects Patient and Prescriber to be set.
                VerifyTECommunications(request.Prescriber.ContactNumbers);

                // Hack required to capitalize state for request messages that weren't capitalized
                // Note - Not an issue for response messages as the code doesn't parse those messages
                // and display the values
                ModifyAddress(request.Patient.Address);
                // Upper-cases the state in place before writing, so the output carries, for
                // example, "ca" as "CA".
                ModifyAddress(request.Prescriber.Address);

                // Write using new schema
                convertedXmlMessage = outWriter.WriteXML(request);
            }
            else if (messageType == enumMessageType.RxHistoryResponse
                && sourceSchema == enumMessageSchema.Schema008
                && destinationSchema == enumMessageSchema.Schema005)
            {
                // The response path goes the other way, from schema 8 back to schema 5.
                RxHistoryResponseReader inReader = new RxHistoryResponseReader(sourceSchema);
                RxHistoryResponseWriter outWriter = new RxHistoryResponseWriter(destinationSchema);

                // Read history response from source XML
                RxHistoryResponse response = inReader.GetRxHistoryResponse(sourceXmlMessage);

                // Hack required to avoid crash in v4.0.4 processing of newer versions of response messages
                if (!String.IsNullOrEmpty(response.Prescriber.Specialty))
                {
                    // Specialty fields are cleared before writing to the schema 5 output; the same
                    // is done for every medication's prescriber further on.
                    response.Prescriber.Specialty = String.Empty;
                }

                if (!String.IsNullOrEmpty(response.Prescriber.SpecialtyCode))
                {
                    response.Prescriber.SpecialtyCode = String.Empty;
                }

                // Hack required to avoid crash in v4.0.4 processing of newer versions of response messages
                string format;
                // Each medication is changed in place before the response is written back out.
                foreach (DispensedMedication medication in response.Medications)
                {
                    if (medication.DrugCoded != null && !String.IsNullOrEmpty(medication.DrugCoded.DrugDBCodeQualifier))
                    {
                        // Trimmed and upper-cased only for the comparison, so " mg " matches MG. A
                        // kept qualifier is written back unchanged.
                        format = medication.DrugCoded.DrugDBCodeQualifier.Trim().ToUpper();
                        // A qualifier outside this list clears both the code and the qualifier, so
                        // the output never holds a code with no qualifier.
                        if ((format != "E")
                         && (format != "G")
                         && (format != "FG")
                         && (format != "FS")
                         && (format != "MC")
                         && (format != "MD")
                         && (format != "MG")
                         && (format != "MM"))
                        {
                            medication.DrugCoded.DrugDBCode = String.Empty;
                            medication.DrugCoded.DrugDBCodeQualifier = String.Empty;
                        }
                    }
                    else if (medication.DrugCoded != null)
                    {
                        // A present drug code with an empty qualifier is cleared as well, so an
                        // unqualified code is never written.
                        medication.DrugCoded.DrugDBCode = String.Empty;
                        medication.DrugCoded.DrugDBCodeQualifier = String.Empty;
                    }

                    // Assumes every medication has a Prescriber; a null one would throw here.
                    medication.Prescriber.Specialty = String.Empty;
                    medication.Prescriber.SpecialtyCode = String.Empty;
                }

                // Write using old schema
                convertedXmlMessage = outWriter.WriteXML(response);
            }
            else
            {
                // Returns before validation, so the out value stays empty and
                // ValidationFailureMessage stays empty.
                return ConversionResult.ConversionNotSupported;
            }

            // Verify validation
            this.validationFailureMessage = this.ValidateXML(convertedXmlMessage);
            // Any non-empty message counts as a failure, including the text of an exception thrown
            // during validation.
            if (!String.IsNullOrEmpty(this.validationFailureMessage))
            {
                return ConversionResult.ValidationFailed;
            }

            // Done, without issues
            return ConversionResult.Success;
        }

        /// <summary>
        /// Validates conversion of ERX message is possible
        /// </summary>
        /// <param name="messageType">Message type to convert</param>
        /// <param name="sourceSchema">Format to convert</param>
        /// <param name="destinationSchema">Format to convert to</param>
        /// <returns>True if conversion supported; False otherwise</returns>
        public bool IsConversionSupported(enumMessageType messageType, enumMessageSchema sourceSchema, enumMessageSchema destinationSchema)
        {
            // Must match the branches in Convert exactly; a pair allowed here but not handled
            // there would return ConversionNotSupported.
            return (messageType == enumMessageType.RxHistoryRequest
                     && sourceSchema == enumMessageSchema.Schema005
                     && destinationSchema == enumMessageSchema.Schema008)
                 || (messageType == enumMessageType.RxHistoryResponse
                     && sourceSchema == enumMessageSchema.Schema008
                     && destinationSchema == enumMessageSchema.Schema005);
        }
        #endregion

        #region Private Methods

        /// <summary>
        /// Validates a response; can be used to verify formatting of results
        /// </summary>
        /// <param name="XMLString">Converted message</param>
        /// <returns>Empty string means no failure occurred</returns>
        private string ValidateXML(string XMLString)
        {
            bool valid = false;
            string confirmation = "";


            try
            {
                // Verify against assigned schema
                XMLValidator validator = new XMLValidator(XMLString);
                // The result is empty unless the validator reports a failure together with an
                // error text, or throws.
                valid = validator.ValidateXML();

                // Debug purposes only
                string trace = string.Empty;
                // A false result with no LastError still returns an empty string, so the caller
                // treats it as a success.
                if (string.IsNullOrEmpty(validator.LastError))
                {
                    trace = string.Format("Valid: {0}", valid);
                }
                else
                {
                    trace = string.Format("Valid: {0} - {1}", valid, validator.LastError);
                    if (!valid)
                    {
                        confirmation = validator.LastError;
                    }
                }
            }
            catch (Exception oException)
            {
                Utility.CatchHandler(oException, "ValidateXML()");
                // An exception is turned into a failure message rather than passed on, so Convert
                // reports ValidationFailed.
                confirmation = oException.Message;
                valid = false;
            }

            return confirmation;
        }

        /// <summary>
        /// Hack required to avoid crash in v4.0.4 pharmacy eligibility check
        /// </summary>
        /// <param name="numbers">Collection of ContactNumber elements to verify and populate</param>
        private static void VerifyTECommunications(ContactNumberCollection numbers)
        {
            // Takes the first number that is neither an email nor a work phone, to be relabelled
            // if no TE channel is present.
            ContactNumber firstContact = null;
            bool hasTECommunications = false;

            if (numbers != null)
            {
                foreach (ContactNumber number in numbers)
                {
                    if (firstContact == null
                     && number.Type != enumSureScriptsCNType.ElectronicMail
                     && number.Type != enumSureScriptsCNType.WorkPhone)
                    {
                        firstContact = number;
                    }

                    // Once a TE channel is found the loop stops and nothing is changed.
                    if (number.Type == enumSureScriptsCNType.TEDynamicCommunicationChannel)
                    {
                        hasTECommunications = true;
                        break;
                    }
                }

                if (!hasTECommunications && firstContact != null)
                {
                    // Changes the type of an existing entry rather than adding one, so the count
                    // of numbers stays the same. A list holding only email and work phone numbers
                    // is left as it is.
                    firstContact.Type = enumSureScriptsCNType.TEDynamicCommunicationChannel;
                }
            }
        }

        /// <summary>
        /// Hack required to capitalize "state" for all messages
        /// </summary>
        /// <param name="address">Address</param>
        private static void ModifyAddress(Address address)
        {
            if (address != null)
            {
                if (!String.IsNullOrEmpty(address.State))
                {
                    // Uses the current culture's upper-casing; a null or empty state is left
                    // untouched.
                    address.State = address.State.ToUpper();
                }
            }
        }
        #endregion
    }
}
