/*
 * Processes three NextMD queue message types for PHR requests and generated documents.
 * PHRRequestHandler deserializes the request XML from the message header and fills in a missing
 * provider. It then has Rosetta run the PHR import, through the parent processor's agents or a
 * standalone proxy, and checks the patient name in the returned content. After that it saves and
 * exports the request and document and writes PHI log or audit records. On the server side it
 * sends an e-mail and writes an audit record when the request has the NamesMismatch status.
 * PHRDocumentHandler and BulkCCDHandler differ only in their type strings: each wraps the incoming
 * message into a V2 import message and re-saves any file attachment.
 */
namespace GalraNo.NextMD.MessageHandlers
{
    using System.Configuration;

    using Core.Logging;
    using Data;
    using Interfaces;
    using GalraNo.NextMD.Attributes;
    using PHR;
    using Practice;

    using Guardian;
    using GalraNo.NextMD.Auditing;
    using GalraNo.NextMD.Messages;
    using System;
    using System.Text;

    /// <summary>
    /// PHRRequestHandler
    /// !!!CAREFUL BEFORE MODIFYING OR CORRECTING IT - POSSIBLE IMPACT ON MAIN QUEUE MONITOR!!! 
    /// </summary>
    [MessageProcessorClassAttribute(
        Code: "PHR_REQ",
        MagicGuid: "A008110D-5C45-4753-A286-0C88DAD7526A",
        Summary: "PHR Request Message",
        Description: "PHR Request Message"
        )]
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.NextMD)]
    public class PHRRequestHandler : MessageProcessorBase<PHRRequest>
    {
        /// <summary>
        /// Passes the display name "PHR Generation Request" to the base processor along with the
        /// queue configuration and message.
        /// </summary>
        public PHRRequestHandler(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "PHR Generation Request")
        { }

        /// <summary>
        /// Client-side pipeline for one PHR request. It parses the request, runs the Rosetta
        /// import, checks names, then saves and exports. Returns false only when an exception
        /// reaches the outer catch. The duplicate-key early return and the no-content branch both
        /// return true.
        /// </summary>
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            // Stays true unless the outer catch runs; inner catch blocks log and carry on without
            // touching it.
            bool bRes = true;
            string phrContent = string.Empty;
            // The current trace and SQL logging levels are captured before they are forced on, so
            // the finally block can put them back. Logger.LevelSettings is reached through the
            // type, so without that restore the forced levels would outlast this message.
            var prevLogTrace = Logger.LevelSettings.LogTrace;
            var prevLogSql = Logger.LevelSettings.LogSQL;
            try
            {
                // The raw XML is kept in a local as well as deserialized, because the provider
                // placeholder and provider GUID are later rewritten in this string, and it is this
                // string, not the object, that goes to Rosetta.
                string messageData = this.MessageHeader.Message;

                Logger.Trace(Configuration.LogTargetName, "Message Field Data : " + messageData);
                this.m_GalraNoObject = (PHRRequest)SerializationUtility.FromXml(
                         ref messageData,
                         typeof(PHRRequest));

                /* Adding following for trace purpose only */
                Logger.LevelSettings.LogTrace = true;
                Logger.LevelSettings.LogSQL = true;

                string reqContent = string.Empty;

                // A failure reading the attachment is only logged; reqContent then stays empty and
                // the import still runs without it.
                try
                {
                    if (this.MessageHeader.FileAttachment != null)
                    {
                        reqContent = this.MessageHeader.FileAttachment.DecompressedFileData();
                    }
                }
                catch (Exception eFileAttachment)
                {
                    Logger.Error(Configuration.LogTargetName, "Error getting file attachment record: " + UtilityFunctions.RecursiveExceptionMessage(eFileAttachment));
                }

                // Both lookups are read by index 0 further down, so processing relies on the
                // person and the practice being found.
                EmrPersonCollection persons = new EmrPersonCollection(cdb, this.m_GalraNoObject.PersonID);
                NextMDPracticesCollection practices = new NextMDPracticesCollection(cdb, this.m_GalraNoObject.NxPracticeId, false);

                // With no provider id, the literal "NO PROVIDER" in the XML is swapped for the
                // first provider of the practice, and the object gets the same id. If the practice
                // has no providers, both the XML and ProviderID are left unchanged.
                if (string.IsNullOrEmpty(this.m_GalraNoObject.ProviderID))
                {
                    Logger.Trace(Configuration.LogTargetName, "Replacing the NO PROVIDER TAG with the first provider ");
                    //no provider specified -- try to fetch one and replace tag on messageData

                    NextMDProvidersCollection providers = new NextMDProvidersCollection(cdb, this.m_GalraNoObject.PracticeID);

                    if (providers.Count > 0)
                    {
                        Logger.Trace(Configuration.LogTargetName, "Replacing the NO PROVIDER TAG with the first provider : " + providers[0].Id);
                        messageData = messageData.Replace("NO PROVIDER", providers[0].Id);
                        this.m_GalraNoObject.ProviderID = providers[0].Id;
                    }
                }
                else
                {
                    // With a provider id present, its ReplaceGuidChars form in the XML is replaced
                    // with the Guid's ToString form. new Guid throws FormatException on a value
                    // that is not a GUID, and that ends in the outer catch with a false result.
                    messageData = messageData.Replace(UtilityFunctions.ReplaceGuidChars(this.m_GalraNoObject.ProviderID), new Guid(this.m_GalraNoObject.ProviderID).ToString());
                }

                string errMsg = string.Empty;
                // Without a parent processor, a standalone NGRosettaProxy is built for the Rosetta
                // directory matching this database version and disposed after the call. With one,
                // its shared RosettaAgents are used. Both branches pass the same arguments,
                // including 600.
                if (this.ParentProcessor == null)
                {
                    Logger.Trace(Configuration.LogTargetName, "Null Parent Processor Reference");
                    using (var proxyService = new NGRosettaProxy(this.Configuration, this.ParentProcessor, UtilityFunctions.RosettaDirectoryLocation(cdb.Version.VersionNumber)))
                    {
                        // The proxy is pointed at the database of the current client connection
                        // before the import runs.
                        proxyService.DBName = cdb.DBConnection.Database;
                        proxyService.RunPHRImport(practices[0].EnterpriseId, practices[0].PracticeId, messageData, out phrContent, out errMsg, 600, reqContent);
                    }
                }
                else
                {
                    Logger.Trace(Configuration.LogTargetName, "Before PHR Import");
                    this.ParentProcessor.RosettaAgents.RunPHRImport(practices[0].EnterpriseId, practices[0].PracticeId, messageData, out phrContent, out errMsg, 600, reqContent);
                }

                // Any error text other than the duplicate-key case is stored on the request and
                // processing goes on. Whether content came back still decides the path taken
                // below.
                if (!string.IsNullOrEmpty(errMsg))
                {
                    //intrf_queue primary key constraint prevented the request data insertion; 
                    //probably Rosetta (via stored procedure call) was able to insert the record but didn't return xml result fast enough,
                    //causing Rosetta to retry the request in short order. If this is the case then just remove the error message and continue process
                    if (errMsg.Contains("GalraNo.Data.SmartDBException: Violation of PRIMARY KEY constraint 'PK_intrf_queue'."))
                    {
                        try
                        {
                            // This lookup only adds a trace line; whatever it finds, or if it
                            // throws, the method returns true right after.
                            PHRRequestCollection phrReqColls = PHRRequestCollection.GetSinglePHRRequest(cdb, this.m_GalraNoObject.Id);
                            if (phrReqColls.Count > 0)
                            {
                                Logger.Trace(Configuration.LogTargetName, "This request was already processed: Request_id =" + this.m_GalraNoObject.Id);
                            }
                        }
                        catch
                        {
                            Logger.Warning(Configuration.LogTargetName, "Failed to fetch PHR request data: Request_id =" + this.m_GalraNoObject.Id);
                        }
                        
                        // Leaving here skips saving, exporting and auditing for this message; the
                        // finally block still restores the logging levels.
                        return bRes;
                    }
                    else
                    {
                        // Caps the stored error text: a 1500-character message is cut to its first
                        // 999 characters, and so is one of exactly 1000; 999 or fewer are kept
                        // whole.
                        this.m_GalraNoObject.LastErrorMessage = errMsg.Length < 1000 ? errMsg : errMsg.Substring(0, 999);
                    }
                }

                // Non-empty content means Rosetta produced a document. Empty content takes the
                // failure branch that writes audit records.
                if (!string.IsNullOrEmpty(phrContent))
                {
                    this.m_GalraNoObject.Status = PHRRequest.RequestStatus.ContentReceived;
                    // Stays true unless the name check finds a mismatch; it decides whether the
                    // document itself or only the request is exported.
                    bool saveDoc = true;

#pragma warning disable 168
                    try
                    {
                        string validasionRegexFilter = string.Empty;

                        try
                        {
                            // AppSettings yields null for a missing key. The pattern, null or not,
                            // is passed straight to the name parser. phrContent is passed by ref
                            // there, so it may come back changed.
                            validasionRegexFilter = ConfigurationManager.AppSettings["XmlIllegalCharacterRegex"];
                        }
                        catch (Exception e)
                        {
                            Logger.Error(Configuration.LogTargetName, "Error fetching illegal characters pattern from config: " + e.Message);
                        }

                        string firstName;
                        string lastName;
                        string secondName;
                        string suffix;

                        if (PHRDocument.GetNameInPHR(ref phrContent, out lastName, out firstName, out secondName, out suffix, validasionRegexFilter))
                        {
                            EmrPerson ownerPerson = persons[0];

                            // Only names present in the PHR are compared, trimmed and
                            // case-insensitive. An owner last name with a trailing space matches
                            // the same name in capitals in the PHR. An empty first name in the PHR
                            // is never a mismatch.
                            if ((!string.IsNullOrEmpty(lastName) &&
                                 string.Compare(ownerPerson.LastName.Trim(), lastName.Trim(), true) != 0) ||
                                (!string.IsNullOrEmpty(firstName) &&
                                 string.Compare(ownerPerson.FirstName.Trim(), firstName.Trim(), true) != 0))
                            {
                                saveDoc = false;
                                // The PHR_NOTIFY~ prefix is what ServerMessageSpecificProcessing
                                // looks for before sending the notification e-mail.
                                this.m_GalraNoObject.LastErrorMessage = "PHR_NOTIFY~" +
                                    string.Format("Names mismatch detected in PHR document - client side.\r\n" +
                                                  "The document won't be exported.\r\n" +
                                                  "Owner last name: {0}, first name {1}, last name in PHR: {2}, first name in PHR: {3}",
                                                    ownerPerson.LastName, ownerPerson.FirstName, lastName, firstName);

                                this.m_GalraNoObject.Status = PHRRequest.RequestStatus.NamesMismatch;
                            }
                        }
                    }
                    catch (Exception e)
                    {
                        Logger.Error(Configuration.LogTargetName, "Error matching patient name: " + e.Message);
                    }
#pragma warning restore 168

                    Logger.Trace(Configuration.LogTargetName, "Saving the record");
                    // The request's PracticeID is overwritten with the practice row's PracticeId
                    // before the save.
                    this.m_GalraNoObject.PracticeID = practices[0].PracticeId;
                    this.m_GalraNoObject.Save(cdb, this.m_ServiceUserAccount);

                    // The document is always saved. It is exported only when names matched. On a
                    // mismatch the request is exported instead, carrying the NamesMismatch status
                    // and the PHR_NOTIFY~ message. Content is cleared before the document is
                    // disposed.
                    using (PHRDocument doc = new PHRDocument(this.m_GalraNoObject.Id, this.m_GalraNoObject.NxPracticeId, this.m_GalraNoObject.PersonID, phrContent))
                    {
                        doc.Save(cdb, this.m_ServiceUserAccount);
                        if (saveDoc)
                        {
                            doc.Export(cdb, this.m_ServiceUserAccount);
                        }
                        else
                        {
                            this.m_GalraNoObject.Export(cdb, this.m_ServiceUserAccount);
                        }
                        doc.Content = string.Empty;
                    }

                    //PHILog popup records
                    phrContent = string.Empty; // save on memory
                    try
                    {
                        // PHI log popup data: the patient and proxy are looked up by id. The proxy
                        // and the address fall back to new empty objects when nothing is found.
                        NGWebPersonCollection persno = new NGWebPersonCollection(cdb, this.m_GalraNoObject.PersonID, false);
                        Logger.Trace(Configuration.LogTargetName, "personId: " + this.m_GalraNoObject.PersonID + " persons.count: " + persno.Count);

                        NGWebPersonCollection proxpers = new NGWebPersonCollection(cdb, this.m_GalraNoObject.ProxyID, false);
                        Logger.Trace(Configuration.LogTargetName, " proxyId: " + this.m_GalraNoObject.ProxyID + " proxies.count: " + proxpers.Count);

                        NGWebPerson proxypers = new NGWebPerson();
                        if (proxpers.Count > 0)
                        {
                            proxypers = proxpers[0];
                        }

                        NextMDEnterpriseCollection enterprises = new NextMDEnterpriseCollection();
                        if (practices.Count > 0)
                        {
                            Logger.Trace(Configuration.LogTargetName, "pra Id: " + practices[0].PracticeId);
                            enterprises = new NextMDEnterpriseCollection(cdb, practices[0]);
                            Logger.Trace(Configuration.LogTargetName, "enterprises.count: " + enterprises.Count);
                        }

                        // The PHILog record is written only when both an enterprise and the
                        // patient were found. Otherwise this block does nothing. Errors go to
                        // HandleException and do not change the result.
                        if (enterprises.Count > 0 && persno.Count > 0)
                        {
                            NGWebPersonAddressCollection addresses = new NGWebPersonAddressCollection(cdb, persno[0]);
                            Logger.Trace(Configuration.LogTargetName, "address.count: " + addresses.Count);


                            NGWebPersonAddress primaryAdress = new NGWebPersonAddress();
                            if (addresses.Count > 0)
                            {
                                primaryAdress = addresses[0];
                            }

                            Logger.Trace(Configuration.LogTargetName, 
                                String.Format("values: enterprise id: {0}, practiceId: {1}", enterprises[0].EMRId, practices[0].PracticeId));
                            PHILog philog = new PHILog(enterprises[0].EMRId, practices[0].PracticeId, persno[0], proxypers, primaryAdress, PHRMode.PHR);

                            bool resPhi = philog.Save(cdb, this.m_ServiceUserAccount);
                            Logger.Trace(Configuration.LogTargetName, "after saving PHI_Log_Popup_ record" + resPhi);
                        }
                    }
                    catch (Exception e)
                    {
                        this.HandleException(e, "Saving PHI_Log_Popup_ record");
                    }
                }
                else
                {
                    // Create the audit record.
                    try
                    {
                        // No content: a PHRRequestFailed audit is raised through the Audit
                        // instance, and an AuditMessage record is saved. A failure in either step
                        // is handled and does not stop the status update below.
                        NextMDPatient patient = new NextMDPatient(cdb, m_GalraNoObject.PersonID);
                        Audit auditMessage = Audit.GetInstance();
                        // Audit context is built from the first practice and the connection's
                        // credentials; the literal arguments are passed through as they stand.
                        auditMessage.SetContext(practices[0].EnterpriseId, practices[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                        auditMessage.PHRRequestFailed(m_GalraNoObject.Id, m_GalraNoObject.PersonID, patient.BuildNameString());
                        new AuditMessage { Id = Guid.NewGuid().ToString(), DocumentId = this.m_GalraNoObject.Id, ProxyId = this.m_GalraNoObject.ProxyID,
                            PersonId = this.m_GalraNoObject.PersonID, AuditEventTimestamp = DateTime.UtcNow, LogTypeId = "EE274EBD-17A0-4FF3-8761-992DABBFE0EA",
                            NxPracticeId = this.m_GalraNoObject.NxPracticeId, NoteValue="System~ Clinical history document generation failed" }.Save(cdb, m_ServiceUserAccount);
                    }
                    catch (Exception e)
                    {
                        this.HandleException(e, "Saving Audit Message record");
                    }

                    // The failed request is saved with the NamesMismatch status, the same status
                    // the server side checks before writing its audit record. The method still
                    // returns true.
                    this.m_GalraNoObject.Status = PHRRequest.RequestStatus.NamesMismatch;
                    this.m_GalraNoObject.Save(cdb, this.m_ServiceUserAccount);
                    this.m_GalraNoObject.Export(cdb, this.m_ServiceUserAccount);

                    Logger.Error(Configuration.LogTargetName, "Failed to Generate PHR Document for request : " + this.m_GalraNoObject.Id);
                }
            }
            catch (Exception ex)
            {
                // Any unhandled error is reported and turns the result to false. The finally block
                // then restores the logging levels.
                this.HandleException(ex, "ClientMessageSpecificProcessing");
                bRes = false;
            }
            finally
            {
                Logger.LevelSettings.LogTrace = prevLogTrace;
                Logger.LevelSettings.LogSQL = prevLogSql;
            }

            return bRes;
        }

        /// <summary>
        /// Server-side pass for a request. Its result is the base processing result, since later
        /// failures are caught and only reported.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool bRes = true;

            try
            {
                // Base processing runs first; the mismatch handling below runs regardless of what
                // it returned.
                bRes = base.ServerMessageSpecificProcessing(cdb);

                if (this.m_GalraNoObject.Status == PHRRequest.RequestStatus.NamesMismatch)
                {
                    try
                    {
                        // Mail goes out only when exception notifications are enabled and the
                        // stored error carries the PHR_NOTIFY~ prefix set by the client-side name
                        // check.
                        if (this.m_ExceptionNotificationEnabled &&
                            !string.IsNullOrEmpty(this.m_GalraNoObject.LastErrorMessage) &&
                             this.m_GalraNoObject.LastErrorMessage.StartsWith("PHR_NOTIFY~"))
                        {
                            StringBuilder sb = new StringBuilder();
                            sb.AppendLine("Person ID: " + this.m_GalraNoObject.PersonID);
                            sb.AppendLine("Proxy ID: " + this.m_GalraNoObject.ProxyID);
                            sb.AppendLine("PHR Request ID: " + this.m_GalraNoObject.Id);
                            sb.AppendLine("Practice ID: " + this.m_GalraNoObject.NxPracticeId);
                            sb.AppendLine("PHR Request Date: " + this.m_GalraNoObject.RequestDate);
                            sb.AppendLine("System Name: " + Environment.MachineName);
                            sb.AppendLine("Additional Info:" + this.m_GalraNoObject.LastErrorMessage);

                            SendEmailMessage(m_ExceptionNotificationToAddr, "PHR document generation error notification", sb.ToString());
                        }
                    }
                    catch (Exception x)
                    {
                        // A mail failure is logged and handled, and the audit record below is
                        // still written.
                        Logger.Error("PHR failed email notification send error: " + UtilityFunctions.RecursiveExceptionMessage(x));
                        this.HandleException(x, "Sending email notification");
                    }
                    
                    // Create the audit record.
                    new AuditMessage { Id = Guid.NewGuid().ToString(), DocumentId = this.m_GalraNoObject.Id, ProxyId = this.m_GalraNoObject.ProxyID,
                        PersonId = this.m_GalraNoObject.PersonID, AuditEventTimestamp = DateTime.UtcNow, LogTypeId = "EE274EBD-17A0-4FF3-8761-992DABBFE0EA",
                        NxPracticeId = this.m_GalraNoObject.NxPracticeId, NoteValue="System~ Clinical history document generation failed" }.Save(cdb, m_ServiceUserAccount);
                }

            }
            catch (Exception ex)
            {
                this.HandleException(ex, "Saving Audit Message record");
            }

            return bRes;
        }
    }

    /// <summary>
    /// PHRDocumentHandler
    /// !!!CAREFUL BEFORE MODIFYING OR CORRECTING IT - POSSIBLE IMPACT ON MAIN QUEUE MONITOR!!! 
    /// </summary>
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.NextMD)]
    [MessageProcessorClass(
        Code: "PHR_DOC",
        MagicGuid: "A008110D-5C45-4753-A286-0C88DAD7526A",
        Summary: "PHR Document",
        Description: "PHR Generation Completed")]
    public class PHRDocumentHandler : MessageProcessorBase<PHRDocument>
    {
        /// <summary>
        /// Passes the display name "PHR Document" to the base processor.
        /// </summary>
        public PHRDocumentHandler(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "PHR Document")
        { }

        /// <summary>
        /// Re-queues the completed document as a new import message of type PHR_DOCV2 built from
        /// the current header. Returns false only if building or saving fails.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool bRes = true;

            try
            {
                NextMDImportMessage nim = new NextMDImportMessage(this.MessageHeader);
                nim.Type = "PHR_DOCV2";

                // When a document object was deserialized, it is tagged with source type PHR_DOC
                // and marked deleted, and its XML replaces the message body. Otherwise the body is
                // left as the constructor set it.
                if (this.m_GalraNoObject != null)
                {
                    this.m_GalraNoObject.SourceType = "PHR_DOC";
                    this.m_GalraNoObject.IsDeleted = true;
                    nim.Message = SerializationUtility.ToXml(this.m_GalraNoObject);
                }

                // Marked dirty so Save writes the message.
                nim.IsDirty = true;
                nim.Save(cdb, this.m_ServiceUserAccount);

                // The attachment is marked dirty and saved again with the same connection and
                // service account.
                if (this.MessageHeader.FileAttachment != null)
                {
                    this.MessageHeader.FileAttachment.IsDirty = true;
                    this.MessageHeader.FileAttachment.Save(cdb, this.m_ServiceUserAccount);
                }
            }
            catch (Exception ex)
            {
                bRes = false;
                HandleException(ex, "ServerMessageSpecificProcessing");
            }

            return bRes;
        }

        /// <summary>
        /// Calls the base server processing with the fixed arguments false and true.
        /// </summary>
        public override bool ProcessMessageServer()
        {
            return base.ProcessMessageServer(false, true);
        }
    }

    /// <summary>
    /// BulkCCDHandler
    /// !!!CAREFUL BEFORE MODIFYING OR CORRECTING IT - POSSIBLE IMPACT ON MAIN QUEUE MONITOR!!! 
    /// </summary>
    [MessageProcessorClass(
        Code: "BULK_CCD",
        MagicGuid: "A008110D-5C45-4753-A286-0C88DAD7526A",
        Summary: "Bulk CCD",
        Description: "Bulk CCD Generation Completed")]
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.NextMD)]
    public class BulkCCDHandler : MessageProcessorBase<PHRDocument>
    {
        /// <summary>
        /// Passes the display name "Bulk CCD" to the base processor.
        /// </summary>
        public BulkCCDHandler(ref iQueueProcessorConfig cfg, ref iNextMDMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Bulk CCD")
        { }

        /// <summary>
        /// Same flow as PHRDocumentHandler, but the new import message has type BULK_CCDV2 and the
        /// document's source type is BULK_CCD.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool bRes = true;

            try
            {
                NextMDImportMessage nim = new NextMDImportMessage(this.MessageHeader);
                nim.Type = "BULK_CCDV2";

                // Only a deserialized document is tagged, marked deleted and serialized into the
                // new message.
                if (this.m_GalraNoObject != null)
                {
                    this.m_GalraNoObject.SourceType = "BULK_CCD";
                    this.m_GalraNoObject.IsDeleted = true;
                    nim.Message = SerializationUtility.ToXml(this.m_GalraNoObject);
                }

                nim.IsDirty = true;
                nim.Save(cdb, this.m_ServiceUserAccount);

                // The attachment, if any, is marked dirty and saved again with the new message.
                if (this.MessageHeader.FileAttachment != null)
                {
                    this.MessageHeader.FileAttachment.IsDirty = true;
                    this.MessageHeader.FileAttachment.Save(cdb, this.m_ServiceUserAccount);
                }
            }
            catch (Exception ex)
            {
                bRes = false;
                HandleException(ex, "ServerMessageSpecificProcessing");
            }

            return bRes;
        }

        /// <summary>
        /// Calls the base server processing with the same false and true arguments as
        /// PHRDocumentHandler.
        /// </summary>
        public override bool ProcessMessageServer()
        {
            return base.ProcessMessageServer(false, true);
        }
    }
}
