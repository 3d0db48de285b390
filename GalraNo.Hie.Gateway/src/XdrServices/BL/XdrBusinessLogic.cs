/*
 * Takes inbound XDR submission sets and MDN acknowledgements and turns them into stored
 * submissions or delivery-status updates. ProcessXdr runs a fixed pipeline on the shared
 * SubmissionSetBo: minimal-metadata fill-in, optional CDA demographics and title extraction, and a
 * workflow notification for intended recipients. It then removes unsupported MIME types, wraps
 * plain text, HTML and PDF content in CDA, validates hashes and stores the set through
 * IXdrServiceProvider. Wrapping embeds the payload as base64 in a CDA template read from an
 * embedded resource, then recomputes hash and size. ProcessMdn parses a single XML disposition
 * document and forwards its outcome. UserContextBo should be set first, because it is copied onto
 * the provider before most provider calls.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Web;
using System.Xml;
using System.Xml.Linq;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.BusinessObjects;
using GalraNo.Hie.Gateway.Configuration;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.Contracts.GalraNoServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessLogic;
using GalraNo.Hie.Gateway.XdsClientServices.Mappers;
using GalraNo.Hie.Xds.Core;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Interfaces.DTL.CDA;
using TXTextControl;

namespace GalraNo.Hie.Gateway.XdrServices.BL
{
    public class XdrBusinessLogic : IXdrBusinessLogic
    {
        private readonly ICoreLogger logger;
        private readonly InboundService xdrServiceConfig;
        private readonly IXdrServiceProvider xdrServiceProvider;
        private readonly Rhio defaultRhioConfiguration;

        /// <summary>
        /// Stripped from document names after wrapping. Matching is case-sensitive and the first
        /// entry that ends the name wins. ".tif" cannot match a name ending in ".tiff", so the
        /// longer forms still apply.
        /// </summary>
        private readonly string[] knownExtensions = new[]
                                                        {
                                                            ".xml", ".pdf", ".txt", ".rtf", ".doc", ".tif", ".tiff", ".jpg", ".jpeg", ".bmp"
                                                        };

        /// <summary>
        /// Documents whose MimeType is not one of these exact, case-sensitive strings are removed
        /// before wrapping, and that includes null or empty values. Later steps therefore only see
        /// these five values.
        /// </summary>
        private readonly string[] supportedMimeTypes = new[]
                                                            {
                                                                "text/plain", "text/html", "text/xml", "application/xml", "application/pdf"
                                                            };

        /// <summary>
        /// The configuration must carry an XdsRecipient section, so construction fails early rather
        /// than on the first request. Its flags decide which optional steps ProcessXdr runs. The
        /// logger and the default Rhio configuration are read once from the resolver.
        /// </summary>
        public XdrBusinessLogic(IXdrServiceProvider xdrServiceProvider, IRhioConfigurationResolver configurationResolver, InboundService xdrServiceConfig)
        {
            if (xdrServiceConfig.XdsRecipient == null)
            {
                throw new Exception("Unable to get configuration for XDS recipient");
            }
            this.xdrServiceProvider = xdrServiceProvider;

            this.xdrServiceConfig = xdrServiceConfig;
            logger = configurationResolver.DefaultLogger;
            defaultRhioConfiguration = configurationResolver.DefaultRhioConfiguration;
        }

        /// <summary>
        /// Not set by this class; callers assign it before making calls. ProcessXdr,
        /// RetrieveOnDemandDocument and the outbound lookup copy it onto the provider, and
        /// ProcessMdn passes it to SetDeliveryStatus.
        /// </summary>
        public UserContextBo UserContextBo { get; set; }

        /// <summary>
        /// ProcessXdr does not audit by itself; callers report the outcome of a
        /// provide-and-register through this method.
        /// </summary>
        public void Audit(bool success, SubmissionSetBo submissionSetBo)
        {
            xdrServiceProvider.AuditProvideAndRegister(success, submissionSetBo);
        }
        
        /// <summary>
        /// Steps run in a fixed order, and each relies on the ones before it. Minimal metadata is
        /// filled in before demographics, and names are taken from content before the MIME-based
        /// wrapping loop replaces Content with CDA XML. An exception from format-code detection or
        /// wrapping is not caught here and reaches the caller. Only validation and storage problems
        /// become a failure response.
        /// </summary>
        public ProvideAndRegisterResponseBo ProcessXdr(SubmissionSetBo submissionSetBo, XdsMetadataLevel metadataLevel, string directFromAddress = "")
        {
            if (metadataLevel == XdsMetadataLevel.Minimal)
            {
                AdjustDocumentMetadata(submissionSetBo);
            }
            if ((xdrServiceConfig.XdsRecipient).RetrieveDemographicsFromCCdaContent)
            {
                AdjustMetadataDemographics(submissionSetBo);
                CheckDemographicsConsistency(submissionSetBo);
            }
            if ((xdrServiceConfig.XdsRecipient).RetrieveDocumentPropertiesFromCdaHeader)
            {
                AdjustDocumentName(submissionSetBo);
            }

            xdrServiceProvider.UserContextBo = UserContextBo;
            // Without intended recipients the notification stays an empty instance;
            // FilterOutUnsupportedMimeTypes can still append to it.
            WorkflowNotificationDto workflowNotification = new WorkflowNotificationDto();

            if (!submissionSetBo.IntendedRecipients.IsNullOrEmpty())
            {
                // The submission fails when every recipient lacks an email. If at least one
                // recipient has an email, all recipients go into the provider list, including
                // those without one.
                if (submissionSetBo.IntendedRecipients.All(recipient => recipient.EmailAddress.IsNullOrEmpty()))
                {
                    return CreateResponse(ResponseStatus.Failure, XdrMessages.ErrorIntendedRecipientEmailMissing);
                }

                var providerList = PopulateIntendedRecipient(submissionSetBo);

                workflowNotification = PopulateWorkflowNotification(submissionSetBo, providerList, directFromAddress);
            }

            // Runs after the notification is built, so its "Number of documents" line also counts
            // documents this call then removes.
            FilterOutUnsupportedMimeTypes(submissionSetBo, workflowNotification);

            if (!submissionSetBo.Description.IsNullOrEmpty())
            {
                submissionSetBo.DirectSubject = submissionSetBo.Description;
            }

            if (!directFromAddress.IsNullOrEmpty())
            {
                submissionSetBo.DirectFromAddress = directFromAddress;
            }

            // Each document takes the submission source OID, replacing any OID it carried.
            // Wrapping does not change MimeType, so a wrapped text/plain document keeps its MIME
            // type while its Content becomes CDA XML.
            foreach (var documentBo in submissionSetBo.DocumentBos)
            {
                if (documentBo.Source == null)
                {
                    documentBo.Source = new DocumentSourceBo();
                }
                documentBo.Source.Oid = submissionSetBo.Source.Oid;

                if (!documentBo.MimeType.IsNullOrEmpty())
                {
                    // These comparisons ignore case, but only values that passed the
                    // case-sensitive filter reach this point. text/xml and application/xml
                    // documents are not wrapped in this loop.
                    if (documentBo.MimeType.Equals("text/plain", StringComparison.InvariantCultureIgnoreCase))
                    {
                        documentBo.Content = WrapAsTxt(documentBo.Content);
                        AdjustDocumentMetadata(documentBo, "ScanTEXT/IHE 1.x");
                    }
                    else if (documentBo.MimeType.Equals("text/html", StringComparison.InvariantCultureIgnoreCase))
                    {
                        documentBo.Content = WrapHtmlAsPdf(documentBo.Content);
                        AdjustDocumentMetadata(documentBo, "ScanPDF/IHE 1.x");
                    }
                    else if (documentBo.MimeType.Equals("application/pdf", StringComparison.InvariantCultureIgnoreCase))
                    {
                        documentBo.Content = WrapAsPdf(documentBo.Content);
                        AdjustDocumentMetadata(documentBo, "ScanPDF/IHE 1.x");
                    }

                    // Every document left after filtering has a non-empty MIME type, so each one
                    // with a name is checked. Example: "report.pdf" becomes "report".
                    if (!string.IsNullOrWhiteSpace(documentBo.Name) && knownExtensions.Any(documentBo.Name.EndsWith))
                    {
                        RemoveKnownExtensionsFromName(documentBo);
                    }
                }
            }

            // Collects every hash mismatch, not only the first, so the failure response lists all
            // of them.
            List<string> errors = new List<string>();

            if (TryStoreSubmissionSet(submissionSetBo, workflowNotification, errors))
            {
                return CreateResponse(ResponseStatus.Success);
            }

            return CreateResponse(ResponseStatus.Failure, errors);
        }

        /// <summary>
        /// The break stops after one removal, so "a.pdf.xml" becomes "a.pdf". The ordinal
        /// LastIndexOf cuts at the final occurrence, which is the matched suffix.
        /// </summary>
        private void RemoveKnownExtensionsFromName(DocumentBo doc)
        {
            foreach (var knownExtension in knownExtensions.Where(item => doc.Name.EndsWith(item)))
            {
                doc.Name = doc.Name.Substring(0, doc.Name.LastIndexOf(knownExtension, StringComparison.Ordinal));
                break;
            }
        }

        /// <summary>
        /// The finally block audits every call with success false unless the provider returned.
        /// That includes an empty-id rejection and any provider exception.
        /// </summary>
        public List<DocumentBo> RetrieveOnDemandDocument(string[] uniqueIds)
        {
            xdrServiceProvider.UserContextBo = UserContextBo;
            var success = false;
            try
            {
                if (uniqueIds.IsNullOrEmpty())
                {
                    throw new ArgumentException("uniqueIds", "The uniqueIds argument was null or empty and not expected.");
                }

                var result = xdrServiceProvider.RetrieveOnDemandDocument(uniqueIds);

                success = true;

                return result;
            }
            finally
            {
                xdrServiceProvider.AuditRetrieveDocumentSet(success, uniqueIds);
            }
        }

        /// <summary>
        /// The MDN payload must be exactly one document. SingleOrDefault returns null when there is
        /// none, which yields a failure response, and throws when there is more than one.
        /// </summary>
        public ProvideAndRegisterResponseBo ProcessMdn(SubmissionSetBo submissionSetBo, string mdnTransactionId, IGalraNoServiceProvider galraNoServiceProvider)
        {
            logger.Trace("Processing MDN for Transaction Id '{0}'".FormatStr(mdnTransactionId));

            var mdnContent = submissionSetBo.DocumentBos.SingleOrDefault();

            if (mdnContent == null)
            {
                logger.Error(@"The message MUST contain an XML based document payload of the following 
                                        form, where 'recipient' is an individual recipient of the original message. This document MUST be the only document contained in the message.
                                        ");
                return CreateResponse(ResponseStatus.Failure, @"The message MUST contain an XML based document payload of the following 
                                        form, where 'recipient' is an individual recipient of the original message. This document MUST be the only document contained in the message.
                                        ");
            }

            // A parse failure produces a failure response instead of propagating. GetDocumentDom
            // differs here: it returns the unloaded EZDom instead.
            using (var ms = new MemoryStream(mdnContent.Content))
            {
                EZDom ezDom = new EZDom();
                ezDom.XmlResolver = null;

                try
                {
                    ezDom.Load(ms);
                }
                catch (Exception ex)
                {
                    logger.Error("Invalid XML content. " + ex.Message);

                    if (ex.InnerException != null)
                    {
                        logger.Error(ex.InnerException.Message);
                    }
                    logger.Error(ex.StackTrace);
                    return CreateResponse(ResponseStatus.Failure, "Invalid XML content.");
                }

                // Only a disposition of "success", in any letter case, maps to MdnStatus.Success.
                // Any other value records a failure, and reasonForFailure is passed along.
                var disposition = ezDom.GetNodeValue("messageDisposition/disposition").Equals("success", StringComparison.InvariantCultureIgnoreCase);

                var reason = ezDom.GetNodeValue("messageDisposition/reasonForFailure");

                var response = galraNoServiceProvider.SetDeliveryStatus(mdnTransactionId, disposition ? MdnStatus.Success : MdnStatus.Failure, UserContextBo, reason);

                // When the status update is rejected, the provider message is returned if present;
                // otherwise the failure response has no error entries.
                if (response.Status)
                {
                    return CreateResponse(ResponseStatus.Success);
                }

                if (!response.Message.IsNullOrEmpty())
                {
                    return CreateResponse(ResponseStatus.Failure, response.Message);
                }

                return CreateResponse(ResponseStatus.Failure);
            }
        }


        /// <summary>
        /// Removed documents are described in the notification and flagged in ExceptionMessage, so
        /// recipients learn that something was dropped. The check, the description and RemoveAll
        /// all use the same predicate, so exactly the listed documents are removed.
        /// </summary>
        private void FilterOutUnsupportedMimeTypes(SubmissionSetBo submissionSetBo, WorkflowNotificationDto workflowNotification)
        {
            if (submissionSetBo.DocumentBos.Any(d => !supportedMimeTypes.Contains(d.MimeType)))
            {
                logger.Warning(@"Submission set contains unsupported MIME types. Only 'text/plain', 'text/html', 'text/xml' are supported. 
                                 Unsupported objects will not be processed.");
                StringBuilder sb = new StringBuilder();
                submissionSetBo.DocumentBos.Where(d => !supportedMimeTypes.Contains(d.MimeType))
                               .ForEach(doc => AppendIgnoredDocumentInformation(doc, sb));
                workflowNotification.Description += sb.ToString();
                workflowNotification.ExceptionMessage += "(Xdr attachment ignored due to mime type not supported)";
                submissionSetBo.DocumentBos.RemoveAll(d => !supportedMimeTypes.Contains(d.MimeType));
            }
        }

        /// <summary>
        /// Appends one block per ignored document: a separator, then title, class, practice
        /// setting, MIME type and a not-imported status line.
        /// </summary>
        private static void AppendIgnoredDocumentInformation(DocumentBo documentBo, StringBuilder sb)
        {
            sb.AppendLine("----------------");
            sb.Append("Title: ");
            sb.AppendLine(documentBo.Name);
            sb.Append("Type: ");
            sb.AppendLine(FormatCode(documentBo.ClassCode));
            sb.Append("Setting: ");
            sb.AppendLine(FormatCode(documentBo.PracticeSettingCode));
            sb.Append("MimeType: ");
            sb.AppendLine(documentBo.MimeType);
            string xdrNonSupportedMimeTypeMessage = string.Format("(Xdr attachment ignored due to mime type not supported)");
            sb.AppendLine(string.Format("Status: Not Imported {0}, please contact the sender for more information about the content of this document", xdrNonSupportedMimeTypeMessage));
        }

        /// <summary>
        /// Prefers DisplayName, then Code. A null code, or one where both are empty, gives an empty
        /// string.
        /// </summary>
        private static string FormatCode(XdsCodeBo xdsCode)
        {
            if (xdsCode == null)
            {
                return string.Empty;
            }
            if (!string.IsNullOrEmpty(xdsCode.DisplayName))
            {
                return xdsCode.DisplayName;
            }
            if (!string.IsNullOrEmpty(xdsCode.Code))
            {
                return xdsCode.Code;
            }
            return string.Empty;
        }

        /// <summary>
        /// Called after Content is replaced, so the hash and size describe the wrapped bytes;
        /// TryStoreSubmissionSet later checks a hash of Content against Hash. The format code is
        /// replaced by a new object that carries only Code.
        /// </summary>
        private static void AdjustDocumentMetadata(DocumentBo doc, string formatCode)
        {
            doc.FormatCode = new XdsCodeBo { Code = formatCode };
            doc.Hash = HieUtils.CalculateHash(doc.Content);
            doc.Size = doc.Content.Length.ToString();
        }

        /// <summary>
        /// The content is already PDF, so it is embedded unchanged. Each wrap opens its own
        /// resource stream because loading consumes it, and a missing resource throws.
        /// </summary>
        private byte[] WrapAsPdf(byte[] content)
        {
            using (var xmlWrapper = Assembly.GetExecutingAssembly().GetManifestResourceStream("GalraNo.Hie.Gateway.XdrServices.BL.CDAWrapper.xml"))
            {
                if (xmlWrapper == null)
                {
                    throw new Exception("Not able to load 'CDAWrapper.xml' from resource");
                }
                return AddNonStructuredBody(content, xmlWrapper, "application/pdf");
            }
        }

        /// <summary>
        /// HTML bytes are decoded with Encoding.Default, rendered to PDF by TX Text Control, and
        /// the resulting PDF is embedded. Create must run on the ServerTextControl before Load.
        /// </summary>
        private byte[] WrapHtmlAsPdf(byte[] content)
        {
            using (var xmlWrapper = Assembly.GetExecutingAssembly().GetManifestResourceStream("GalraNo.Hie.Gateway.XdrServices.BL.CDAWrapper.xml"))
            {
                if (xmlWrapper == null)
                {
                    throw new Exception("Not able to load 'CDAWrapper.xml' from resource");
                }
                using (ServerTextControl textControl = new ServerTextControl())
                {
                    textControl.Create();
                    string html = Encoding.Default.GetString(content);
                    textControl.Load(html, StringStreamType.HTMLFormat);
                    byte[] pdfContent;
                    textControl.Save(out pdfContent, BinaryStreamType.AdobePDF);
                    return AddNonStructuredBody(pdfContent, xmlWrapper, "application/pdf");
                }
            }
        }

        /// <summary>
        /// Plain-text bytes are embedded as base64 without being decoded, so their original
        /// encoding is kept inside the CDA.
        /// </summary>
        private byte[] WrapAsTxt(byte[] content)
        {
            using (var xmlWrapper = Assembly.GetExecutingAssembly().GetManifestResourceStream("GalraNo.Hie.Gateway.XdrServices.BL.CDAWrapper.xml"))
            {
                if (xmlWrapper == null)
                {
                    throw new Exception("Not able to load 'CDAWrapper.xml' from resource");
                }
                return AddNonStructuredBody(content, xmlWrapper, "text/plain");
            }
        }

        /// <summary>
        /// Fills the first HL7 v3 text element of the template, and First throws if the template
        /// has none. Example: three content bytes become four base64 characters. XDocument.ToString
        /// omits the XML declaration, and the result is encoded with Encoding.Default.
        /// </summary>
        private static byte[] AddNonStructuredBody(byte[] content, Stream resourceStream, string mediaType)
        {
            using (var reader = new XmlTextReader(resourceStream))
            {
                XDocument xdoc = XDocument.Load(reader);
                var text = xdoc.Descendants(XName.Get("text", "urn:hl7-org:v3")).First();
                text.SetAttributeValue("mediaType", mediaType);
                text.Value = Convert.ToBase64String(content);
                return Encoding.Default.GetBytes(xdoc.ToString());
            }
        }

        /// <summary>
        /// Category and ExceptionMessage start empty. FilterOutUnsupportedMimeTypes may later
        /// append to ExceptionMessage and Description.
        /// </summary>
        private WorkflowNotificationDto PopulateWorkflowNotification(SubmissionSetBo submissionSetBo, List<ProviderDto> providerList, string directFromAddress)
        {
            WorkflowNotificationDto workflowNotification = new WorkflowNotificationDto
                                                               {
                                                                   ProviderList = providerList,
                                                                   Description = BuildNotificationDescription(submissionSetBo, directFromAddress),
                                                                   Category = string.Empty,
                                                                   ExceptionMessage = string.Empty
                                                               };
            return workflowNotification;
        }

        /// <summary>
        /// Builds three lines: the local receive time, the sender line, and the document count,
        /// such as "Number of documents: 3".
        /// </summary>
        private string BuildNotificationDescription(SubmissionSetBo submissionSetBo, string directFromAddress)
        {
            var description = new StringBuilder();

            description.AppendLine(string.Format("Received on: {0}", DateTime.Now));

            AppendAuthorInformation(description, submissionSetBo.Authors, directFromAddress);

            description.AppendLine(string.Format("Number of documents: {0}", submissionSetBo.DocumentBos.Count));

            return description.ToString();
        }

        /// <summary>
        /// Author names and institutions are used only when both are non-empty. Otherwise the
        /// sender is resolved from the Direct from address.
        /// </summary>
        private void AppendAuthorInformation(StringBuilder sb, List<AuthorBo> authors, string directFromAddress)
        {
            var authorNames = GetAuthorNames(authors);
            var institutionName = GetAuthorInstitution(authors);
            if (!authorNames.IsNullOrEmpty() && !institutionName.IsNullOrEmpty())
            {
                sb.AppendLine(FormatSubject(authorNames, institutionName));
            }
            else
            {
                sb.AppendLine(GetProviderInformationFromOutboundLookUp(directFromAddress));
            }
        }

        /// <summary>
        /// Returns "From: Unknown" when there is no address. It returns "From: &lt;address&gt;"
        /// when the lookup finds nothing or no practice. Example: last name "Doe", first name "Ann"
        /// and practice "Clinic" give "From: Doe, Ann at Clinic".
        /// </summary>
        private string GetProviderInformationFromOutboundLookUp(string email)
        {
            if (string.IsNullOrEmpty(email))
            {
                return "From: Unknown";
            }

            xdrServiceProvider.UserContextBo = UserContextBo;
            var referralDetails = xdrServiceProvider.GetOutboundDetailsFromEmail(email, defaultRhioConfiguration.ExternalSystemId);

            if (referralDetails != null)
            {
                var practiceName = referralDetails.Practice;
                var providerName = string.Format("{0}, {1}", referralDetails.ProviderLastName, referralDetails.ProviderFirstName);

                if (!practiceName.IsNullOrEmpty() && !providerName.IsNullOrEmpty())
                {
                    return FormatSubject(providerName, practiceName);
                }
            }

            return string.Format("From: {0}", email);
        }

        private static string GetAuthorNames(List<AuthorBo> authors)
        {
            // Only the first author is checked for a Person. Later authors with a null Person
            // are skipped.
            if (authors.IsNullOrEmpty() || authors[0].Person == null)
            {
                return null;
            }
            return authors.Where(author => author.Person != null).Select(author => ParseProviderName(author.Person)).ToSeperatedString(";");
        }

        /// <summary>
        /// As with GetAuthorNames, only the first author's Institution is checked for null; all
        /// institutions are joined with ';'.
        /// </summary>
        private static string GetAuthorInstitution(List<AuthorBo> authors)
        {
            if (authors.IsNullOrEmpty() || authors[0].Institution == null)
            {
                return null;
            }
            return authors.Select(author => author.Institution).ToSeperatedString(";");
        }

        private static string FormatSubject(string providerName, string practiceName)
        {
            return string.Format("From: {0} at {1}", providerName, practiceName);
        }

        /// <summary>
        /// Splits the caret-delimited person value and uses components 1 and 2. Example:
        /// "123^Smith^John" gives "Smith, John". Fewer than three components, or both blank, gives
        /// an empty string. When only one is blank the result is partial, such as "Smith, ".
        /// </summary>
        private static string ParseProviderName(string xdsFormattedAuthorPerson)
        {
            var values = xdsFormattedAuthorPerson.Split('^');
            if (values.Length < 3)
            {
                return string.Empty;
            }
            if (!string.IsNullOrWhiteSpace(values[1]) || !string.IsNullOrWhiteSpace(values[2]))
            {
                return "{0}, {1}".FormatStr(values[1], values[2]);
            }
            return string.Empty;
        }

        /// <summary>
        /// Creates one ProviderDto per recipient, carrying only the email address, which may be
        /// empty.
        /// </summary>
        private static List<ProviderDto> PopulateIntendedRecipient(SubmissionSetBo submissionSetBo)
        {
            var intededRecipientList = new List<ProviderDto>();
            foreach (var ir in submissionSetBo.IntendedRecipients)
            {
                var intendedRecipient = new ProviderDto { ReferralEmail = ir.EmailAddress };
                intededRecipientList.Add(intendedRecipient);
            }
            return intededRecipientList;
        }

        /// <summary>
        /// All documents are validated before anything is stored, so storage is not attempted when
        /// any hash fails. Exceptions from validation or storage become an error message instead of
        /// propagating.
        /// </summary>
        private bool TryStoreSubmissionSet(SubmissionSetBo submissionSetBo, WorkflowNotificationDto workflowNotification, List<string> errors)
        {
            try
            {
                bool isRequestValid = true;

                foreach (DocumentBo documentBo in submissionSetBo.DocumentBos)
                {
                    string errorMessage = null;
                    if (!IsProcessXdrRequestValid(documentBo, ref errorMessage))
                    {
                        errors.Add(errorMessage);
                        logger.Error(errorMessage);
                        isRequestValid = false;
                    }
                }

                if (!isRequestValid)
                {
                    return false;
                }

                // Guid.Empty and 0 are passed as given. A false result is reported with the
                // submission set UniqueId.
                if (!xdrServiceProvider.StoreHieSubmissionSet(submissionSetBo, Guid.Empty, 0, workflowNotification, HieDocumentSource.Xdr))
                {
                    errors.Add(string.Format(XdrMessages.ErrorFailedToStoreSubmissionSet, submissionSetBo.UniqueId));
                    return false;
                }

                return true;
            }
            catch (Exception ex)
            {
                var result = string.Format(XdrMessages.ErrorUnexpectedExceptionStoringSubmissionSet, submissionSetBo.UniqueId, ex.Message);
                errors.Add(result);
                logger.Error(result);
                return false;
            }
        }

        /// <summary>
        /// A missing hash is accepted with a warning. A supplied hash is upper-cased before
        /// comparison, so "ab12" matches a computed "AB12"; the computed value is compared as
        /// returned.
        /// </summary>
        private static bool IsProcessXdrRequestValid(DocumentBo documentBo, ref string message)
        {
            if (documentBo.Hash.IsNullOrEmpty())
            {
                Logger.Warning("There was no hash provided for the document with UniqueId [{0}], the integrity of the document can't be confirmed.".FormatStr(documentBo.UniqueId));

                return true;
            }

            string actualHash = XdsHelpers.CalculateHash(documentBo.Content);
            if (actualHash != documentBo.Hash.ToUpper())
            {
                message = XdrMessages.ErrorInvalidHash.FormatStr(actualHash, documentBo.Hash);
                return false;
            }

            return true;
        }

        private static ProvideAndRegisterResponseBo CreateResponse(ResponseStatus status, List<string> errorMessages)
        {
            return CreateResponse(status, errorMessages.ToArray());
        }

        /// <summary>Create A Response Bo</summary>
        private static ProvideAndRegisterResponseBo CreateResponse(ResponseStatus status, params string[] errorMessages)
        {
            var registryResponse = new RegistryResponseBo(status);
            var provideAndRegisterResponse = new ProvideAndRegisterResponseBo { RegistryResponse = registryResponse };

            // Success responses carry no errors, even when messages are passed.
            if (status == ResponseStatus.Success)
            {
                return provideAndRegisterResponse;
            }

            if (!errorMessages.IsNullOrEmpty())
            {
                // Each message is HTML-encoded into CodeContext with ErrorCode "XDSRepository". A
                // failure with no messages has an empty error collection.
                registryResponse.RegistryErrorBoCollection.AddRange(errorMessages.Select(e => new RegistryErrorBo { CodeContext = HttpUtility.HtmlEncode(e), ErrorCode = "XDSRepository" }));
            }

            return provideAndRegisterResponse;
        }

        /// <summary>
        /// Fills unique IDs first, so the creation-date and format-code log lines show the
        /// generated IDs. ProcessXdr calls this only for minimal metadata.
        /// </summary>
        internal void AdjustDocumentMetadata(SubmissionSetBo submissionSetBo)
        {
            AdjustDocUniqueId(submissionSetBo);
            AdjustCreationDate(submissionSetBo);
            AdjustFormatCode(submissionSetBo);
        }

        private void AdjustMetadataDemographics(SubmissionSetBo submissionSetBo)
        {
            // Only documents whose MIME type ends in "/xml", in any letter case, are searched for
            // demographics.
            var xmlDocuments = submissionSetBo.DocumentBos.Where(documentBo => documentBo.MimeType.EndsWith("/xml", StringComparison.InvariantCultureIgnoreCase));

            foreach (var documentBo in xmlDocuments)
            {
                logger.Trace("For document '{0}' will attempt to detect demographics based on content.".FormatStr(documentBo.UniqueId));
                MoveDemographicsFromContentToMetadata(documentBo);
            }
        }

        /// <summary>
        /// Only unnamed documents get a title. The MIME type is lower-cased, so matching ignores
        /// case. Plain text uses its first line, and HTML and XML use the first title element
        /// through the XML loader. Documents of other types keep their blank name.
        /// </summary>
        private void AdjustDocumentName(SubmissionSetBo submissionSetBo)
        {
            foreach (var documentBo in submissionSetBo.DocumentBos.Where(documentBo => string.IsNullOrWhiteSpace(documentBo.Name)))
            {
                var mimeType = documentBo.MimeType.ToLower();
                switch (mimeType)
                {
                    case "text/plain":
                        CreateDocumentTitleFromContent(documentBo);
                        break;
                    case "text/html":
                    case "text/xml":
                    case "application/xml":
                        CopyDocumentTitleFromContent(documentBo);
                        break;
                }
            }
        }

        /// <summary>
        /// Collects CDA-derived demographics from documents that have at least one non-empty entry
        /// and merges matching records with MetadataDemographicsComparer. The set is flagged when
        /// more than one distinct patient remains. Distinct keeps the first record of each group
        /// and compares later records only against the kept ones.
        /// </summary>
        private void CheckDemographicsConsistency(SubmissionSetBo submissionSetBo)
        {
            var mapper = new XdsPatientDtoMapper();
            var xdsPatientBoMapper = new XdsPatientMapperBo();

            var xdsPatients =
                submissionSetBo.DocumentBos.Where(
                    documentBo =>
                    documentBo.DemographicsFromCda && !documentBo.SourcePatientInformation.IsNullOrEmpty() &&
                    !documentBo.SourcePatientInformation.All(s => s.IsNullOrEmpty()))
                               .Select(d => d.SourcePatientInformation).Distinct(
                                   new MetadataDemographicsComparer(mapper)).Select(s =>
                                                                                    xdsPatientBoMapper.Map(
                                                                                        mapper.Map(s)));

            // Materializing once stops the lazy query, and its mapping, from running again for the
            // count and for the list.
            var patientCollection = xdsPatients as XdsPatientBo[] ?? xdsPatients.ToArray();

            // A single patient, or none, leaves InconsistentDemographicsInfo and the collection
            // unchanged.
            if (patientCollection.Count() > 1)
            {
                submissionSetBo.InconsistentDemographicsInfo = true;
                submissionSetBo.SourcePatientInformationCollection = new List<XdsPatientBo>(patientCollection);
            }
        }

        private void AdjustFormatCode(SubmissionSetBo submissionSetBo)
        {
            // When TypeCodeBo is null, a new code is created. A code that is only
            // blank is replaced by the MIME type.
            submissionSetBo.DocumentBos.Where(doc => doc.TypeCodeBo == null || string.IsNullOrWhiteSpace(doc.TypeCodeBo.Code)).ForEach(doc =>
                {
                    if (doc.TypeCodeBo == null)
                    {
                        doc.TypeCodeBo = new XdsCodeBo();
                    }
                    doc.TypeCodeBo.Code = doc.MimeType;
                });

            // Detection applies to XML documents that have content and whose format code is
            // missing, blank, or listed in the configured InvalidFormatCodesForRemoval. A null
            // list counts as empty.
            foreach (var documentBo in submissionSetBo.DocumentBos.Where(documentBo =>
                                                                         !documentBo.Content.IsNullOrEmpty() && !string.IsNullOrWhiteSpace(documentBo.MimeType) && documentBo.MimeType.EndsWith("/xml", StringComparison.InvariantCultureIgnoreCase) &&
                                                                         (documentBo.FormatCode == null || string.IsNullOrWhiteSpace(documentBo.FormatCode.Code)
                                                                          || (documentBo.FormatCode != null && !string.IsNullOrWhiteSpace(documentBo.FormatCode.Code) && ((xdrServiceConfig.XdsRecipient).InvalidFormatCodesForRemoval ?? new List<string>()).Contains(documentBo.FormatCode.Code))))
                )
            {
                using (var docStream = new MemoryStream(documentBo.Content))
                {
                    EZDom dom = GetDocumentDom(docStream);
                    logger.Trace("Format code for the inbound document will be auto detected and assigned/corrected.");
                    AdjustFormatCode(submissionSetBo, dom, documentBo);
                }
            }
        }

        /// <summary>
        /// The counter advances only for documents that need an id. Example: set "SS1" with ids "",
        /// "X", "" gives "SS1_Doc_1", "X", "SS1_Doc_2".
        /// </summary>
        private void AdjustDocUniqueId(SubmissionSetBo submissionSetBo)
        {
            int i = 0;
            submissionSetBo.DocumentBos.Where(doc => string.IsNullOrEmpty(doc.UniqueId)).ForEach(doc =>
                {
                    doc.UniqueId = string.Format("{0}_Doc_{1}", submissionSetBo.UniqueId, ++i);
                    logger.Info("Direct SMTP Step-Up with 'minimal' metadata: Filled empty Document Unique ID for Document with submission set Unique Id and index of the document within the submission set." + "Document ID: {0}, SubmissionSet ID: {1}".FormatStr(doc.UniqueId, submissionSetBo.UniqueId)); 
                }
                    );
        }

        /// <summary>
        /// An empty creation time takes the submission time string as it is.
        /// </summary>
        private void AdjustCreationDate(SubmissionSetBo submissionSetBo)
        {
            submissionSetBo.DocumentBos.Where(doc => string.IsNullOrEmpty(doc.CreationTime)).ForEach(doc =>
                {
                    doc.CreationTime = submissionSetBo.SubmissionTime;
                    logger.Info(
                        "Direct SMTP Step-Up with 'minimal' metadata: Filled empty Creation Date for Document with submission date of SubmissionSet. " +
                        "Document ID: {0}, SubmissionSet ID: {1}".FormatStr(
                            doc.UniqueId,
                            submissionSetBo.UniqueId));
                }
                    );
        }

        /// <summary>
        /// Reads only CDA documents that have a structured body or wrapped documents. The values go
        /// into PID-style entries. For example, family "Doe" and given "Ann" give
        /// "PID-5|Doe^Ann^^^", and the address becomes six caret-separated components.
        /// </summary>
        private void MoveDemographicsFromContentToMetadata(DocumentBo documentBo)
        {
            using (var documentContentStream = new MemoryStream(documentBo.Content))
            {
                EZDom dom = GetDocumentDom(documentContentStream);

                if (!CDABase.HasStructuredBody(dom) && !CDABase.HasWrappedDocuments(dom))
                {
                    return;
                }

                var patientRole = dom.GetNode("/ClinicalDocument/recordTarget/patientRole");

                string familyName = patientRole.GetNodeValue("patient/name/family");
                string givenNames = patientRole.GetNodeValue("patient/name/given");
                string dateOfBirth = patientRole.GetAttributeValue("patient/birthTime", "value");
                string gender = patientRole.GetAttributeValue("patient/administrativeGenderCode", "code");
                string street1 = patientRole.GetNodeValue("addr/streetAddressLine");
                string street2 = patientRole.GetNodeValue("addr/streetAddressLine[2]");
                string city = patientRole.GetNodeValue("addr/city");
                string state = patientRole.GetNodeValue("addr/state");
                string zip = patientRole.GetNodeValue("addr/postalCode");
                string country = patientRole.GetNodeValue("addr/country");
                string ssn = patientRole.GetAttributeValue("id[@root='2.16.840.1.113883.4.1']", "extension");

                List<string> sourcePatientInfo = new List<string>
                    {
                        "PID-5|{0}^{1}^^^".FormatStr(familyName, givenNames),
                        "PID-7|{0}".FormatStr(dateOfBirth),
                        "PID-8|{0}".FormatStr(gender),
                        "PID-11|{0}^{1}^{2}^{3}^{4}^{5}".FormatStr(street1, street2, city, state, zip, country)
                    };

                // The PID-19 entry is added only when an id with that root is present, so the
                // array holds four or five entries.
                if (!ssn.IsNullOrEmpty())
                {
                    sourcePatientInfo.Add("PID-19|{0}".FormatStr(ssn));
                }

                documentBo.SourcePatientInformation = sourcePatientInfo.ToArray();
                // DemographicsFromCda marks the document for CheckDemographicsConsistency, which
                // ignores documents without it.
                documentBo.DemographicsFromCda = true;
            }
        }

        private void CopyDocumentTitleFromContent(DocumentBo documentBo)
        {
            using (var documentContentStream = new MemoryStream(documentBo.Content))
            {
                EZDom dom = GetDocumentDom(documentContentStream);

                var title = string.Empty;

                // Only the first matching title is used, and an empty title leaves the name unset.
                var nodes = dom.GetNodes("//title");
                if (nodes != null && nodes.Count > 0)
                {
                    title = nodes[0].InnerText;
                }

                if (!string.IsNullOrEmpty(title))
                {
                    documentBo.Name = title;
                }
            }
        }

        /// <summary>
        /// The first non-blank line becomes the title. Lines longer than 40 characters are cut to
        /// 40 plus "...", so a 50-character line gives a 43-character title. Empty or all-blank
        /// content leaves the name unset.
        /// </summary>
        private void CreateDocumentTitleFromContent(DocumentBo documentBo)
        {
            string title = string.Empty;
            using (StreamReader reader = new StreamReader(new MemoryStream(documentBo.Content)))
            {
                string line;
                while ((line = reader.ReadLine()) != null)
                {
                    if (!string.IsNullOrWhiteSpace(line))
                    {
                        title = line.Length > 40 ? line.Substring(0, 40) + "..." : line;
                        break;
                    }
                }
            }
            if (!string.IsNullOrEmpty(title))
            {
                documentBo.Name = title;
            }
        }

        /// <summary>
        /// Loads given memory stream into <see cref="EZDom"/> class.
        /// </summary>
        /// <param name="stream">Memory stream</param>
        private EZDom GetDocumentDom(MemoryStream stream)
        {
            EZDom ezDom = new EZDom();
            ezDom.XmlResolver = null;

            // Load errors are logged and swallowed. Callers receive the instance that failed to
            // load and carry on instead of aborting the request.
            try
            {
                ezDom.Load(stream);
            }
            catch (Exception ex)
            {
                logger.Error("Invalid XML content. " + ex.Message);

                if (ex.InnerException != null)
                {
                    logger.Error(ex.InnerException.Message);
                }

                logger.Error(ex.StackTrace);
                return ezDom;
            }

            return ezDom;
        }

        /// <summary>
        /// Structured CDA or CCR content gets "CDAR2/IHE 1.0", and wrapped PDF or plain text gets
        /// the matching scan code. Any other wrapped media type throws, which ends ProcessXdr.
        /// Content that is neither is wrapped as plain text, and that also resets hash, size and
        /// format code.
        /// </summary>
        private void AdjustFormatCode(SubmissionSetBo submissionSetBo, EZDom dom, DocumentBo documentBo)
        {
            string newFormatCode;

            if (CDABase.IsCcrDocument(dom) || CDABase.HasStructuredBody(dom))
            {
                newFormatCode = "CDAR2/IHE 1.0";
            }
            else if (CDABase.HasWrappedDocuments(dom))
            {
                var mediaType = CDABase.GetWrappedDocumentFormatType(dom);
                // The media type comparison is exact and case-sensitive.
                if (mediaType == "application/pdf")
                {
                    newFormatCode = "ScanPDF/IHE 1.x";
                }
                else if (mediaType == "text/plain")
                {
                    newFormatCode = "ScanTEXT/IHE 1.x";
                }
                else
                {
                    throw new Exception(@"Unknown media type. //ClinicalDocument/component/nonXMLBody/text@mediaType shall be 'application/pdf' for PDF, 
                                    or 'text/plain' for plain text. But for document '{1}' it was '{0}'".FormatStr(mediaType, documentBo.LogicalId));
                }
            }
            else
            {
                documentBo.Content = WrapAsTxt(documentBo.Content);
                newFormatCode = "ScanTEXT/IHE 1.x";
                AdjustDocumentMetadata(documentBo, newFormatCode);
            }
            AssignFormatCode(documentBo, newFormatCode);
            logger.Info("Direct SMTP Step-Up with 'minimal' metadata: Default Format Code for document with {2}. Document ID: {0}, SubmissionSet ID: {1}".FormatStr(documentBo.UniqueId, submissionSetBo.UniqueId, newFormatCode));
        }

        /// <summary>
        /// When a FormatCode already exists, its fields other than Code are kept.
        /// </summary>
        private static void AssignFormatCode(DocumentBo documentBo, string newFormatCode)
        {
            if (documentBo.FormatCode == null)
            {
                documentBo.FormatCode = new XdsCodeBo();
            }
            documentBo.FormatCode.Code = newFormatCode;
        }

        /// <summary>
        /// Custom comparer for metadata demographics
        /// </summary>
        private class MetadataDemographicsComparer : IEqualityComparer<string[]>
        {
            private readonly XdsPatientDtoMapper mapper;

            public MetadataDemographicsComparer(XdsPatientDtoMapper mapper)
            {
                this.mapper = mapper;
            }

            /// <summary>
            /// Maps both arrays to DTOs on every call and compares first name, last name, gender
            /// and birth date. All four comparisons must pass.
            /// </summary>
            public bool Equals(string[] x, string[] y)
            {
                var leftXdsPatientDto = mapper.Map(x);
                var rightXdsPatientDto = mapper.Map(y);

                return (leftXdsPatientDto.FirstName.CompareIfNotNullOrEmpty(rightXdsPatientDto.FirstName, true) &&
                        leftXdsPatientDto.LastName.CompareIfNotNullOrEmpty(rightXdsPatientDto.LastName, true) &&
                        leftXdsPatientDto.GenderCode.CompareIfNotNullOrEmpty(rightXdsPatientDto.GenderCode, true) &&
                        leftXdsPatientDto.BirthDate.ComparIfNotMinValue(rightXdsPatientDto.BirthDate, true));
            }

            public int GetHashCode(string[] obj)
            {
                // Every field can act as a wildcard in the equality check, so all records share
                // one hash and are always compared through Equals.
                return 0;
            }
        }
    }
}
