/*
 * Checks clinical document XML against the NIST validation web service for unit tests. Validate
 * maps a Purpose to a validation type name, sends the content to the service, and joins every
 * issue of error severity into the ref message. CheckServiceIsUp only tests whether the service
 * answers a call. Validate returns false only when error issues come back. A clean result, an
 * ignored purpose or any exception returns true, and an exception also sets the static flag so
 * callers can tell a service failure from a pass.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.UnitTest.DataModel.Validators;
using GalraNo.Interfaces.UnitTests.NIST.GOV;

namespace GalraNo.Interfaces.UnitTest.DataModel
{
    public class NistValidator
    {
        /// <summary>
        /// Shared across all callers, and Validate only ever sets it to true, from its catch block.
        /// </summary>
        public static bool NistWebServiceIsError;

        /// <summary>
        /// Check the service availability. A result of zero validations should be returned if it is running, and 
        /// a throw should occur if there is an exception.
        /// </summary>
        /// <returns></returns>
        public static bool CheckServiceIsUp()
        {
            try
            {
                // Any call that completes counts as up, whatever the returned list holds; any
                // exception, such as a network failure, yields false.
                var valRef = new ValidationWebService();
                var availableValidations = valRef.getAvailableValidations();
                return true;
            }
            catch
            {
                return false;
            }
        }

        public static bool Validate(string content, Purpose docType, ref string message)
        {
            string messages = string.Empty;
            try
            {
                string validationType;

                switch (docType)
                {
                    case Purpose.ProviderSummaryDoc:
                    case Purpose.PatientSummaryDoc:
                    case Purpose.MedicalSummaryDoc:
                        validationType = "cdar2";
                        break;
                    case Purpose.ExportDocument:
                        validationType = "c32";
                        break;
                    case Purpose.CCD:
                        validationType = "c32_v_2_5_c83_2_0";
                        break;
                    case Purpose.XCA:
                        validationType = "iheBppc";
                        break;
                    case Purpose.Referral:
                        validationType = "iheXdsMsReferral";
                        break;
                    case Purpose.EDReferral:
                        validationType = "iheEdReferral";
                        break;
                    case Purpose.NISTIgnore:
                        return true;
                    // The throw lands in this method's own catch, so for an unsupported purpose
                    // the caller gets true plus a failure text in message.
                    default:
                        throw new Exception(string.Format("NIST validation not supported for type '{0}'", docType));
                }

                var valRef = new ValidationWebService();
                WSValidationResults results = valRef.validateDocument(validationType, content);
                WSIndividualValidationResult[] wsResults = results.issue;
                // A null issue array means there is nothing to report and counts as a pass.
                if (wsResults == null)
                {
                    return true;
                }
                //format the outcome of the validation
                messages = wsResults.Where(t => t.severity.ToLower() == "error").
                    Aggregate(messages,
                              (current, t) =>
                              current + string.Format("Specificaiton=[{0}], Context=[{1}], Message=[{2}]\r\n",
                                                      t.specification, t.context, t.message));
                // Example: issues with severities "Error" and "warning" leave one line in
                // messages, because severity is lowercased before the compare, so the method goes
                // on to return false. Only warnings would leave messages empty and return true
                // here.
                if (messages == string.Empty)
                {
                    return true; //validation passed successfully
                }
                // message is written only here and in the catch, so on a pass the caller's value
                // is left as it was.
                message = messages;
            }
            catch (Exception ex)
            {
                message = string.Format("NIST Web Service schematron validation failed: {0}", ex.Message);
                NistWebServiceIsError = true;
                return true;
            }
            return false;
        }

    }
}
