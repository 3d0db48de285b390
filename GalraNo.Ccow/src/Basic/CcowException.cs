/*
 * Turns CCOW failures into exceptions whose text starts with "CCOW:" and, when a cause is given,
 * carries a readable description of it. Constructors are private, so instances come only from the
 * static Throw overloads, which log the message through LoggerHelper.Error and then throw. For a
 * COMException the description is built from the error code: one particular code is first parsed
 * for a hexadecimal manager error inside the last parentheses of its message, and otherwise the
 * code is read as an interface error. Each enum value maps to a short name-derived text and a long
 * sentence; without both, the inner exception's own message is used.
 */
using System;

namespace GalraNo.Ccow.Basic
{
    /// <summary>
    /// The serialization constructor passes its data straight to the base type, so a deserialized
    /// instance carries its stored message without a second prefix.
    /// </summary>
    [Serializable]
    public class CcowException : ApplicationException
    {
        /// <summary>
        /// A message alone: "failed" becomes "CCOW: failed".
        /// </summary>
        private CcowException(String message) : base(String.Format("CCOW: {0}", message)) { }
        private CcowException(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) : base(info, context) { }
        /// <summary>
        /// Produces "CCOW: &lt;message&gt; CAUSE: &lt;description&gt;", with the description from
        /// CreateCcowErrorDescription and the cause kept as InnerException.
        /// </summary>
        private CcowException(String message, Exception inner) : base(String.Format("CCOW: {0} CAUSE: {1}", message, CreateCcowErrorDescription(inner)), inner) { }
        /// <summary>
        /// With only a cause, the description alone follows the prefix.
        /// </summary>
        private CcowException(Exception inner) : base(String.Format("CCOW: {0}", CreateCcowErrorDescription(inner)), inner) { }

        /// <summary>
        /// Each overload builds the exception, logs its final Message and throws it, so every throw
        /// is logged once. They are declared void, so the compiler still treats code after a call
        /// as reachable; callers depend on the runtime throw to stop.
        /// </summary>
        public static void Throw(String message) { var c = new CcowException(message); LoggerHelper.Error(1, c.Message); throw c; }
        public static void Throw(System.Runtime.Serialization.SerializationInfo info, System.Runtime.Serialization.StreamingContext context) { var c = new CcowException(info, context); LoggerHelper.Error(1, c.Message); throw c; }
        public static void Throw(String message, Exception inner) { var c = new CcowException(message, inner); LoggerHelper.Error(1, c.Message); throw c; }
        public static void Throw(Exception inner) { var c = new CcowException(inner); LoggerHelper.Error(1, c.Message); throw c; }

        /// <summary>
        /// Returns a fixed notice for a null cause. Only an exception whose exact type is
        /// COMException is decoded, since the check compares GetType() with typeof, so derived
        /// types go straight to inner.Message. A decoded description is used only when both its
        /// short and long parts are non-empty.
        /// </summary>
        private static String CreateCcowErrorDescription(Exception inner) 
        {
            if (inner == null)
            {
                return "Missing inner exception information!";
            }

            // Both stay empty until a lookup fills them; the final check treats any empty part as
            // no match.
            String error = String.Empty;
            String description = String.Empty;

            if (inner.GetType() == typeof(System.Runtime.InteropServices.COMException))
            {
                System.Runtime.InteropServices.COMException exception = (System.Runtime.InteropServices.COMException)inner;

                // Only this one HRESULT causes the message text to be parsed for a manager code;
                // every other COM error goes straight to the interface lookup below.
                if (exception.ErrorCode == unchecked((int)0x80040206))
                {
                    // attempt to extract manager error first
                    try
                    {
                        // Takes the text between the last '(' and the last ')': for a message
                        // ending "(0x1F)" the value is "0x1F", which becomes "1F" and parses as
                        // 31. With neither parenthesis the indexes give a length of -1, Substring
                        // throws, and the empty catch leaves both strings empty.
                        int i1 = exception.Message.LastIndexOf('(') + 1;
                        int i2 = exception.Message.LastIndexOf(')') - 1;
                        String value = exception.Message.Substring(i1, i2 - i1 + 1);
                        // The "0x" check ignores case and needs more than two characters, so a
                        // bare "0x" reaches Int32.Parse unchanged and fails there.
                        if (value.Length > 2 && value.Substring(0, 2).ToLower() == "0x")
                        {
                            value = value.Substring(2);
                        }
                        // The cast does not check the value; an undefined code yields an empty
                        // short description, which sends control on to the interface lookup.
                        enumCcowManagerErrors e = (enumCcowManagerErrors)Int32.Parse(value, System.Globalization.NumberStyles.HexNumber);

                        // Both parts come from the same manager value; if either is empty the
                        // interface lookup below still runs.
                        error = GetErrorShortDescription(e);
                        description = GetErrorLongDescription(e);
                    }
                    catch (Exception)
                    {
                    }
                }

                // if manager error failed to provide a value, use interface error
                if (String.IsNullOrEmpty(error) || String.IsNullOrEmpty(description))
                {
                    // attempt to extract interface error second
                    try
                    {
                        // ErrorCode is cast straight to enumCcowErrors. This pass assigns both
                        // strings, so a manager short text that lacked a long text is replaced
                        // here; undefined codes leave them empty and lead to the fallback.
                        enumCcowErrors e = (enumCcowErrors)exception.ErrorCode;

                        error = GetErrorShortDescription(e);
                        description = GetErrorLongDescription(e);
                    }
                    catch (Exception)
                    {
                    }
                }
            }

            // Joins the parts with one space, e.g. "Bad item name (SDK=0x<hex>). An item name may
            // consist ...".
            if (!String.IsNullOrEmpty(error) && !String.IsNullOrEmpty(description))
            {
                String message = String.Format("{0} {1}", error, description);
                return message;
            }

            // Reached for non-COM causes, COM subclasses and any code neither lookup fully
            // recognises.
            return inner.Message;
        }

        /// <summary>
        /// Undefined values give "", which the caller treats as no match. ITF_E_BAD_ITEM_NAME loses
        /// its prefix, underscores become spaces, the first letter is kept and the rest
        /// lower-cased, giving "Bad item name (SDK=0x&lt;hex&gt;)." with the code in lower-case
        /// hex; a negative int prints in its two's-complement form.
        /// </summary>
        private static String GetErrorShortDescription(enumCcowErrors error)
        {
            // verify that error is valid
            if (!Enum.IsDefined(typeof(enumCcowErrors), error))
            {
                return "";
            }

            // translate to descriptive error message
            String message = Enum.GetName(typeof(enumCcowErrors), error);
            message = message.Substring(6);     // remove "ITF_E_" prefix
            message = message.Replace('_', ' ');

            // format to legacy messages from VB
            message = String.Format("{0}{1} (SDK=0x{2:x}).", message.Substring(0, 1), message.Substring(1).ToLower(), (int)error);

            return message;
        }

        /// <summary>
        /// Undefined values give "". Otherwise words are split at upper-case letters, then the
        /// first letter is kept and the rest lower-cased: ContextCouponMismatch becomes "Context
        /// coupon mismatch (MGR=0x&lt;hex&gt;).".
        /// </summary>
        private static String GetErrorShortDescription(enumCcowManagerErrors error)
        {
            // verify that error is valid
            if (!Enum.IsDefined(typeof(enumCcowManagerErrors), error))
            {
                return "";
            }

            // translate to descriptive error message
            String message = error.ToString();
            String name = String.Empty;

            // put space between camel-case words
            foreach (char c in message)
            {
                // Every upper-case letter, including the first, gets a space in front; the leading
                // one is removed by the Trim below.
                if (Char.IsUpper(c))
                {
                    name += " ";
                }

                name += c;
            }

            // trim, keep the first letter and lower-case the rest
            name = name.Trim();

            // format to legacy messages from VB
            name = String.Format("{0}{1} (MGR=0x{2:x}).", name.Substring(0, 1), name.Substring(1).ToLower(), (int)error);

            return name;
        }

        // add long descriptions to match legacy messages from VB
        private static String GetErrorLongDescription(enumCcowErrors error)
        {
            String message = String.Empty;

            // Only the listed interface errors have a long text; any other value keeps the empty
            // string.
            switch (error)
            {
                case enumCcowErrors.ITF_E_AUTHENTICATION_FAILED:
                    message = " This error indicates that the context manager could not authenticate the application.";
                    break;

                case enumCcowErrors.ITF_E_BAD_APPLICATION_LABEL:
                    message = " The application label is the name by which the application wants to be known within the context system. The name can consist of alphanumeric characters, underscores, periods, and blanks. This error indicates that at least one illegal character has been used.";
                    break;

                case enumCcowErrors.ITF_E_BAD_ITEM_NAME:
                    message = " An item name may consist of three or four fields that are separated from each other by a period (\".\"). Only letters (upper or lowercase), numbers, and the underscore character (\"_\") can be used as valid field characters. The allowed strings for the second field (role) are pre-defined. This error indicates that the item name is improperly formatted.";
                    break;

                case enumCcowErrors.ITF_E_BAD_NOTIFICATION_FILTER:
                    message = " A notification filter is formatted as a semi-colon separated list of subject names. Blank characters are ignored. If the application wants to be notified about all subjects, then the filter should be a string containing the single character \"*\". If the application does not want to be notified about any subjects, then the filter should be an empty string. This error indicates that the filter has been formatted incorrectly.";
                    break;

                case enumCcowErrors.ITF_E_BAD_PASSCODE:
                    message = " A passcode is a character string of between 128 and 256 characters, and can consist of alphanumeric characters including underscores and dashes. It can not include blanks or tabs. This error indicates that the passcode has been formatted incorrectly.";
                    break;

                case enumCcowErrors.ITF_E_BAD_SUBJECT_NAME:
                    message = " A subject name may consist of alphanumeric characters, periods, and left and right square brackets (i.e., \"[\" and \"]\" ). White space should not appear in the name. The format for the name is: [organization.domain]subjectname This error indicates that the subject name has been formatted incorrectly.";
                    break;

                case enumCcowErrors.ITF_E_CONTEXT_MANAGER_ERROR:
                    message = " This error indicates that context manager exception occurred. The values of supplied HRESULT are defined the Health Level Seven Management Standard.";
                    break;

                case enumCcowErrors.ITF_E_EMPTY_COLLECTION:
                    message = " This error indicates that the application provided an empty context item collection for a context change transaction.";
                    break;

                case enumCcowErrors.ITF_E_INVALID_ACTION:
                    message = " This error indicates that an invalid action was attempted by the application, given the current state of Contextor.";
                    break;

                case enumCcowErrors.ITF_E_INVALID_CONTEXT_DATA:
                    message = " This error indicates that at least one item is missing from the provided item collection or some other syntactic or semantic constraint was violated.";
                    break;

                case enumCcowErrors.ITF_E_INVALID_PASSCODE:
                    message = " This error indicates that the application provided a passcode that is not known to the context manager.";
                    break;

                case enumCcowErrors.ITF_E_NONSECURE_PARTICIPANT:
                    message = " This error indicates that an operation was attempted that can only succeed for a secure participant, however the application did not provide a passcode.";
                    break;

                case enumCcowErrors.ITF_E_NOT_BEING_SURVEYED:
                    message = " This error indicates that the application tried to respond to a survey, but it was not being surveyed.";
                    break;

                case enumCcowErrors.ITF_E_REASON_IS_EMPTY:
                    message = " This error indicates that the application provided an empty string when responding to a survey via IContextor::SetSurveyResponse.";
                    break;

                case enumCcowErrors.ITF_E_TRANSACTION_IN_PROGRESS:
                    message = " This error indicates that the application attempted to start transaction while another transaction was still in progress.";
                    break;

                case enumCcowErrors.ITF_E_TRANSACTION_NOT_IN_PROGRESS:
                    message = " This error indicates that the application attempted to make context changes, but there was no transaction in progress.";
                    break;

                case enumCcowErrors.ITF_E_UNKNOWN_ITEM:
                    message = " This error indicates that there is no item whose complete item name exactly matches the name specified in the context item collection.";
                    break;

                case enumCcowErrors.ITF_E_UNKNOWN_SUBJECT:
                    message = " This error indicates that an attempt was made to obtain information about a subject that is not known to the context manager.";
                    break;

                case enumCcowErrors.ITF_E_UNSUPPORTED_TYPE_CONVERSION:
                    message = " This error indicates that an attempt was made to convert the value of an unsupported type to another type.";
                    break;

                case enumCcowErrors.ITF_E_GENERAL_FAILURE:
                    message = " This error indicates an unexpected error has occurred.";
                    break;

                case enumCcowErrors.ITF_E_BAD_ARGUMENT:
                    message = " This error indicates that the argument details is invalid.";
                    break;
            }

            message = message.Trim();

            return message;
        }

        /// <summary>
        /// Unlike the interface version, texts carry no leading space and are not trimmed. A value
        /// without a case returns "", so the manager short text goes unused and the caller moves on
        /// to the interface lookup.
        /// </summary>
        private static String GetErrorLongDescription(enumCcowManagerErrors error)
        {
            String message = String.Empty;

            switch (error)
            {
                case enumCcowManagerErrors.AttemptToPublishBeforeEndingTransaction:
                    message = "Attempt to publish context changes before ending the context change transaction.";
                    break;

                case enumCcowManagerErrors.ContextCouponMismatch:
                    message = "A context coupon does not match most recently committed coupon or current transaction coupon.";
                    break;

                case enumCcowManagerErrors.ContextManagementFailure:
                    message = "A context management failure, not represented by any of the specified HRESULTS, has occured.";
                    break;

                case enumCcowManagerErrors.ContextManagerNotSet:
                    message = "Reserved error.";
                    break;

                case enumCcowManagerErrors.DataValueMismatch:
                    message = "A name array and its corresponding value array do not have the same number of elements.";
                    break;

                case enumCcowManagerErrors.MethodNotApplicableBeforeTransactionStarted:
                    message = "Attempt to perform a context management transaction method when a transaction is not in progress.";
                    break;

                case enumCcowManagerErrors.DataHasBeenSet:
                    message = "Attempt to perform a context management method when a transaction is in progress.";
                    break;

                case enumCcowManagerErrors.InvalidDataName:
                    message = "An item name not known.";
                    break;

                case enumCcowManagerErrors.InvalidParticipantCoupon:
                    message = "Participant coupon does not denote a known participant.";
                    break;

                case enumCcowManagerErrors.MaximumNumberOfParticipantsReached:
                    message = "Attempt to join a context that can't accommodate another participant.";
                    break;

                case enumCcowManagerErrors.ParticipantSurveyResponseUnavailable:
                    message = "Attempt to publish an \"accept\"decision but there were participants for which it was not possible to obtain a survey  response (e.g., these participants were blocked)";
                    break;

                case enumCcowManagerErrors.InvalidDataNameFormat:
                    message = "An item name does not conform to format rules.";
                    break;

                case enumCcowManagerErrors.InvalidDataType:
                    message = "An item data type does not conform to data definition for the item.";
                    break;

                case enumCcowManagerErrors.InvalidDataValue:
                    message = "An item value does not conform to the allowed set of values as defined by the data definition for the item.";
                    break;

                case enumCcowManagerErrors.InvalidDataContext:
                    message = "A transaction has been invalidated and aborted because it violates one or more semantic integrity constraints.";
                    break;

                case enumCcowManagerErrors.NotApplicableAfterTransactionEnded:
                    message = "Attempt to undo context changes after the transaction has ended.";
                    break;

                case enumCcowManagerErrors.NotApplicableForUnjoinedApplications:
                    message = "Attempt to set or delete context data after the transaction has ended.";
                    break;

                case enumCcowManagerErrors.NotApplicableForNonInstigatorParticipants:
                    message = "Mapping agent attempts set or delete a context data item that has been set by the participant that instigated the transaction.";
                    break;

                case enumCcowManagerErrors.SignatureAuthenticationFailed:
                    message = "A signature could not be authenticated.";
                    break;

                case enumCcowManagerErrors.SignatureRequired: 
                    message = "A signature is required to perform the method.";
                    break;

                case enumCcowManagerErrors.UnknownApplication:
                    message = "An application name is not known.";
                    break;

                case enumCcowManagerErrors.UnknownConnection:
                    message = "A connection is not known to the authentication repository.";
                    break;

                case enumCcowManagerErrors.UnknownLogon:
                    message = "The desired user logon is not found in the authentication repository.";
                    break;

                case enumCcowManagerErrors.UnsupportedUserAuthenticationDataFormat:
                    message = "The format of user authentication data requested could not be found in the authentication repository.";
                    break;

                case enumCcowManagerErrors.InvalidBindeeCoupon:
                    message = "A security binding coupon does not denote a known bindee.";
                    break;

                case enumCcowManagerErrors.MalformedPublicKey:
                    message = "A public key is not properly formatted.";
                    break;

                case enumCcowManagerErrors.UnauthenticatedBindee:
                    message = "The identity of a bindee could not be verified.";
                    break;

                case enumCcowManagerErrors.MalformedMAC:
                    message = "A message authentication code is not properly formatted.";
                    break;

                case enumCcowManagerErrors.InvalidPropertyName:
                    message = "A property name is not known.";
                    break;

                case enumCcowManagerErrors.InvalidPropertyValueType:
                    message = "A property data type does not conform to specification.";
                    break;

                case enumCcowManagerErrors.InvalidPropertyValueFormat:
                    message = "A property data value does not conform to specification.";
                    break;

                case enumCcowManagerErrors.MultipleSetContextApplication:
                    message = "The application has already joined the context.";
                    break;

                case enumCcowManagerErrors.TransactionPending:
                    message = "There is presently a context change transaction in progress or another action is being performed.";
                    break;

                case enumCcowManagerErrors.NotApplicableDuringSetContext:
                    message = "Application attempts to set items other than for the context action to be performed.";
                    break;

                case enumCcowManagerErrors.DataFilterNotSet:
                    message = "Application attempts to get the names of subjects that are being filtered on its behalf, but a filter is has not yet been set by the application.";
                    break;

                case enumCcowManagerErrors.NotImplemented:
                    message = "Method not implemented.";
                    break;

                case enumCcowManagerErrors.GeneralFailure:
                    message = "An error was detected or a failure occurred.";
                    break;
            }

            return message;
        }
    }
}
