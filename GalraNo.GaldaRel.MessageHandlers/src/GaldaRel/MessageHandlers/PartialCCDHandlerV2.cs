/*
 * Runs server-side handling of a partial clinical document message. After the base processing it
 * posts the document, then loads the first PHR request linked to the document, along with that
 * request's person, practice and accounts. A background task compares the first name and date of
 * birth read from the document with the person's record. A mismatch or a failed read marks the
 * request failed and marks both the request and the document deleted; otherwise the document's
 * deleted flag is cleared. A continuation uploads the document to the patient chart service only
 * when that task raised no alert, while a separate task that is never awaited writes an audit
 * entry. The method waits for the continuation and then saves the request.
 */
namespace GalraNo.GaldaRel.MessageHandlers
{
    using System;
    using System.Text;
    using System.Configuration;
    using System.Threading.Tasks;
    using GalraNo.Core.Logging;
    using GalraNo.GaldaRel.Attributes;
    using GalraNo.GaldaRel.Messages;
    using GalraNo.PatientPortal.Proxy;
    using GalraNo.PatientPortal.Contract.PatientChart;

    /// <summary>
    /// Class for handling message of type PART_CCDV2. This class posts the PHR document, checks
    /// the patient name and date of birth in it against the owner of the request and sends it
    /// to the patient portal web service.
    /// </summary>
    [MessageProcessorClassAttribute(
    "PART_CCDV2", // Message Type
    "A008110D-5C45-4753-A286-0C88DAD7526A", // Guid for this processor
    "Partial CCD V2", // Display Name
    "Partial CCD Generation Completed", //Description
    true // Can Run as Recurring message
    ),
 MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.Messages)]
    public class PartialCCDHandlerV2 : MessageProcessorBase<PHR.PHRDocument>
    {
        /// <summary>
        /// constructor for the class
        /// </summary>
        /// <param name="cfg">queue processor configuration object</param>
        /// <param name="msg">an instance of the message</param>
        public PartialCCDHandlerV2(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Partial CCD V2")
        { }

        /// <summary>
        /// Server side processing of the message
        /// </summary>
        /// <param name="cdb">client database connection</param>
        /// <returns>true upon success, otherwise false</returns>
        protected override bool ServerMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            // All database work on the main path goes through cdb1, which is built from cdb and
            // disposed when the method ends. Each background task opens its own connection from
            // cdb instead.
            using (GalraNo.NextMD.Data.ClientDatabaseConnection cdb1 = new GalraNo.NextMD.Data.ClientDatabaseConnection(cdb))
            {
                bool result = false;
                // alertFlag is written by the comparison task and read by the continuation.
                // Because the continuation starts only after that task ends, it sees the final
                // value, and any true value stops the upload.
                bool alertFlag = false;
                // updateReq stays null when no request matches the document, and in that case none
                // of the tasks start.
                PHRRequest updateReq = null;
                PHR.PHRRequestCollection reqs = null;
                Guardian.NGWebPerson updatePerson = null;

                try
                {
                    // Once the base call succeeds, result stays true unless the outermost catch
                    // runs. A name mismatch, a failed read or a failed upload still returns true,
                    // and the failure is recorded on the request instead.
                    result = base.ServerMessageSpecificProcessing(cdb1);
                    if (!result)
                        return result;

                    // This instance is never read. The document that is posted, checked and
                    // uploaded is always m_GalraNoObject.
                    PHR.PHRDocument doc = new PHR.PHRDocument();
                    try
                    {
                        // A failure while posting is swallowed, so the request lookup and the name
                        // check still run against the same document object.
                        m_GalraNoObject.PostPhrDocument(cdb1);
                    }
                    catch
                    {
                    }
                    try
                    {
                        // Only the first matching request is used. With none, every later step is
                        // skipped and the base call's result is returned.
                        reqs = new PHR.PHRRequestCollection(cdb1, m_GalraNoObject);
                        if (reqs.Count > 0)
                        {
                            updateReq = reqs[0];
                            // Both proxy id properties are cleared only in memory. The change
                            // reaches the database when the request is saved, either inside
                            // UpdateErrorMessage or after the continuation finishes.
                            updateReq.ProxyId = null;
                            updateReq.ProxyID = null;
                            Practice.GaldaRelPracticesCollection practiceCollection =
                                new Practice.GaldaRelPracticesCollection(cdb1, updateReq.NxPracticeId);

                            Guardian.NGWebPersonCollection personCollection =
                                new Guardian.NGWebPersonCollection(cdb1, updateReq.PersonID, true);
                            updatePerson = personCollection[0];
                            Practice.GaldaRelPractice practice = practiceCollection[0];

                            // The person's accounts are loaded up front. On a mismatch, the first
                            // account, if there is one, receives the deleted corrected-document
                            // item.
                            Guardian.NGWebAccountCollection accountCollection =
                                        new Guardian.NGWebAccountCollection(cdb1, updatePerson);
                            // The comparison runs on a thread-pool task that captures
                            // updatePerson, updateReq, reqs and accountCollection from this
                            // method.
                            Task t = Task.Factory.StartNew(() =>
                            {
                                string errMsg = string.Empty;
                                try
                                {
                                    string illegalCharsPattern = string.Empty;
                                    try
                                    {
                                        // If reading the setting throws, the pattern stays empty
                                        // and is still passed to the extraction below.
                                        illegalCharsPattern = ConfigurationManager.AppSettings["XmlIllegalCharacterRegex"];
                                    }
                                    catch (Exception ex)
                                    {
                                        Logger.Error(Configuration.LogTargetName,
                                            "Error fetching illegal characters pattern from config: " + ex.Message);
                                    }

                                    using (GalraNo.NextMD.Data.ClientDatabaseConnection taskCdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(cdb))
                                    {
                                        // ccdDoc is a local variable passed by reference. Anything
                                        // the extraction assigns to it replaces only this local,
                                        // not m_GalraNoObject.Content.
                                        string ccdDoc = m_GalraNoObject.Content;
                                        string lastname = string.Empty, firstname = string.Empty, dateOfBirth = string.Empty,
                                               extractError = string.Empty;

                                        // A false return means the patient details could not be
                                        // read, and extractError then carries the reason into the
                                        // failure message.
                                        if (PHR.PHRDocument.GetNameInPHR(ref ccdDoc, ref lastname, ref firstname, ref dateOfBirth,
                                                                     ref extractError, illegalCharsPattern))
                                        {
                                            // Because && binds tighter than ||, this reads as: the
                                            // document has a first name that differs from the
                                            // person's (ignoring case and surrounding spaces), or
                                            // both sides have a date of birth and they differ. The
                                            // last name is read but not compared. Example: '
                                            // 03/07/1985 ' trims to '03/07/1985', which equals a
                                            // stored birth date formatted as MM/dd/yyyy for that
                                            // same day.
                                            if (!string.IsNullOrEmpty(firstname) &&
                                                string.Compare(updatePerson.FirstName.Trim(), firstname.Trim(), true) != 0 ||
                                                (!string.IsNullOrEmpty(dateOfBirth) && updatePerson.DateOfBirth.HasValue &&
                                                 dateOfBirth.Trim() != updatePerson.DateOfBirth.Value.ToString("MM/dd/yyyy")))
                                            {
                                                // Setting the flag here keeps the continuation from
                                                // uploading the mismatched document.
                                                alertFlag = true;
                                                errMsg = string.Format(
                                                    "PHR_NOTIFY~Names mismatch detected in Partial PHR document.\r\n" +
                                                    "The document marked as deleted - Server side.\r\n" +
                                                    "Owner last name: {0}, first name {1}, date of birth {2}, last name in PHR: {3}, " +
                                                    "first name in PHR: {4}, date of birth in PHR: {5}",
                                                    updatePerson.LastName, updatePerson.FirstName, updatePerson.DateOfBirth.ToString(),
                                                    lastname, firstname, dateOfBirth);

                                                // This saves the request and the document as failed
                                                // and deleted before the email is built.
                                                // LastErrorMessage, read below, therefore already
                                                // holds the capped text.
                                                UpdateErrorMessage(taskCdb, updateReq, m_GalraNoObject, errMsg);

                                                if (m_EnableServerExceptionNotification)
                                                {
                                                    StringBuilder message = new StringBuilder();
                                                    message.AppendLine("Person ID: " + reqs[0].PersonID + "");
                                                    message.AppendLine("Proxy ID: " + reqs[0].ProxyID + "");
                                                    message.AppendLine("PHR Request ID: " + reqs[0].Id + "");
                                                    message.AppendLine("Practice ID: " + reqs[0].NxPracticeId + "");
                                                    message.AppendLine("PHR Request Date: " + reqs[0].RequestDate + "");
                                                    message.AppendLine("System Name: " + Environment.MachineName + "");

                                                    message.AppendLine("Additional Info:" + updateReq.LastErrorMessage);
                                                    SendEmailMessage(m_ExceptionNotificationToAddr,
                                                        "PHR document generation error notification", message.ToString());
                                                }

                                                // If the person has no account, no data item is
                                                // written, but the request and the document are
                                                // still marked deleted.
                                                if (accountCollection.Count > 0)
                                                {
                                                    // The item points at the request id, is created
                                                    // already deleted with status Advised, and is saved
                                                    // against the first account.
                                                    new Practice.GaldaRelPatientDataItem
                                                    {
                                                        Id = Guid.NewGuid().ToString(),
                                                        AccountId = accountCollection[0].Id,
                                                        ItemId = updateReq.Id,
                                                        ItemStatus = Practice.GaldaRelPatientDataItemStatus.Advised,
                                                        IsDeleted = true,
                                                        ItemType = Practice.GaldaRelPatientDataItemType.CorrectedCCD
                                                    }.Save(taskCdb, accountCollection[0]);
                                                }

                                                // Returning here skips the lines below that clear
                                                // the document's deleted flag.
                                                return;
                                            }

                                            // A successful match clears the deleted flag and saves
                                            // the document through the task's own connection.
                                            this.m_GalraNoObject.IsDeleted = false;
                                            m_GalraNoObject.Save(taskCdb, m_ServiceUserAccount);
                                        }
                                        else
                                        {
                                            // A failed read also raises the alert, so the
                                            // unverified document is never uploaded, and the
                                            // request and document are marked deleted.
                                            alertFlag = true;
                                            errMsg = string.Format(
                                                "Failed to extract patient info from the CCD document: {0}. Error: {1}",
                                                this.m_GalraNoObject.Id, extractError);
                                            UpdateErrorMessage(taskCdb, updateReq, m_GalraNoObject, errMsg);
                                            Logger.Error(Configuration.LogTargetName, errMsg);
                                        }
                                    }
                                }
                                catch (Exception ex)
                                {
                                    // Any exception during the comparison also raises the alert,
                                    // so no upload follows. cdb1 is used here because taskCdb is
                                    // scoped to the using block above.
                                    alertFlag = true;
                                    errMsg = "Error matching patient name: " + UtilityFunctions.RecursiveExceptionMessage(ex);
                                    UpdateErrorMessage(cdb1, updateReq, m_GalraNoObject, errMsg);
                                    Logger.Error(Configuration.LogTargetName, errMsg);
                                }
                            });
                            // ContinueWith without options runs after t ends, whether t completed
                            // normally or faulted, so the upload decision rests only on alertFlag.
                            Task continuation = t.ContinueWith((antecedent) =>
                            {
                                if (!alertFlag)
                                {
                                    string errMsg;
                                    try
                                    {
                                        // Casting with as gives null when the proxy is not
                                        // disposable, and using on null is allowed and does
                                        // nothing.
                                        IPatientChartManager patientChartManager = new PatientChartProxy();
                                        using (patientChartManager as IDisposable)
                                        {
                                            // Each id string is parsed with new Guid, so a value
                                            // that is not in GUID format throws and lands in the
                                            // catch below, which marks the request SentFail.
                                            patientChartManager.ParseAndSavePatientChartItem(new PatientChartItem()
                                            {
                                                    CCDContent = UtilityFunctions.ConvertStringToByteArray(m_GalraNoObject.Content),
                                                    CCDRequestID = new Guid(updateReq.Id),
                                                    PersonID = new Guid(updatePerson.Id),
                                                    PracticeID = new Guid(updateReq.NxPracticeId),
                                                    CCDSourceType = m_GalraNoObject.SourceType,
                                                    DocumentID = new Guid(m_GalraNoObject.Id)
                                            });

                                            result = true;
                                        }
                                    }
                                    catch (Exception exc)
                                    {
                                        errMsg = UtilityFunctions.RecursiveExceptionMessage(exc);                                        
                                        // Messages are capped at 999 characters here, as in
                                        // UpdateErrorMessage: a 1500-character message keeps its
                                        // first 999. The prefix added below makes the stored text
                                        // longer than that.
                                        errMsg = errMsg.Length < 1000 ? errMsg : errMsg.Substring(0, 999);
                                        updateReq.LastErrorMessage =
                                            string.Format("Failed generate aggregated PHR: {0}", errMsg);
                                        
                                        Logger.Error(updateReq.LastErrorMessage);
                                        HandleException(exc, "ServerMessageSpecificProcessing");
                                        // Unlike the mismatch path, this changes only the
                                        // in-memory request, and the save after continuation.Wait
                                        // persists it. The document's deleted flag is left as it
                                        // is.
                                        updateReq.Status = PHRRequest.RequestStatus.SentFail;
                                    }
                                }
                            });

                            // The audit task is started but never awaited, so it may still be
                            // running after this method returns. It opens its own connection from
                            // cdb, swallows every failure and runs whatever the comparison or
                            // upload outcome is.
                            Task.Factory.StartNew(() =>
                            {
                                try
                                {
                                    using (GalraNo.NextMD.Data.ClientDatabaseConnection auditCdb = new GalraNo.NextMD.Data.ClientDatabaseConnection(cdb))
                                    {
                                        AuditMessage audit = new AuditMessage()
                                        {
                                            Id = Guid.NewGuid().ToString(),
                                            DocumentId = updateReq.Id,
                                            ProxyId = updateReq.ProxyID,
                                            PersonId = updateReq.PersonID,
                                            AuditEventTimestamp = DateTime.UtcNow,
                                            LogTypeId = "500BC9C3-AF27-412F-BFA5-8DEA4DA348FB",
                                            NxPracticeId = updateReq.NxPracticeId,
                                            NoteValue = "System~ Clinical history document generated and sent to patient portal"
                                        };
                                        // The entry is saved first and then exported for the
                                        // request's practice.
                                        audit.Save(auditCdb, m_ServiceUserAccount);
                                        audit.Export(auditCdb, m_ServiceUserAccount,
                                            new NGWebObject(reqs[0].NxPracticeId, m_ServiceUserAccount.Name));
                                    }
                                }
                                catch { }
                            });

                            // Waiting on the continuation also covers t, since the continuation
                            // starts only after t ends. Both delegates catch their own exceptions.
                            continuation.Wait();

                            // This final save persists the cleared proxy ids and any SentFail
                            // status. On the mismatch path it saves the request again in the state
                            // UpdateErrorMessage left it.
                            updateReq.Save(cdb1, m_ServiceUserAccount);
                        }
                    }
                    catch (Exception ex)
                    {
                        // A failure in this block is reported but leaves result unchanged.
                        this.HandleException(ex, "ServerMessageSpecificProcessing");
                    }
                }
                catch (Exception ex)
                {
                    result = false;
                    this.HandleException(ex, "ServerMessageSpecificProcessing");
                }

                return result;
            }
        }

        /// <summary>
        /// Records a failure on both records: the request gets the capped message, Failed status
        /// and the deleted flag, and the document is marked deleted. Each is saved with the service
        /// account.
        /// </summary>
        private void UpdateErrorMessage(GalraNo.NextMD.Data.ClientDatabaseConnection cdb, PHRRequest request, PHR.PHRDocument document,
                                        string errorMsg)
        {
            try
            {
                // Example: a 999-character message is kept whole, while a 1000-character one is
                // cut to its first 999 characters.
                request.LastErrorMessage = (errorMsg.Length < 1000)
                                               ? errorMsg
                                               : errorMsg.Substring(0, 999);
                request.Status = PHRRequest.RequestStatus.Failed;
                request.IsDeleted = true;
                // If the request save throws, the document is never marked deleted, and the
                // exception is only logged.
                request.Save(cdb, m_ServiceUserAccount);
                document.IsDeleted = true;
                document.Save(cdb, m_ServiceUserAccount);
            }
            catch (Exception exc)
            {
                Logger.Error(Configuration.LogTargetName,
                             "Error saving error message: " + UtilityFunctions.RecursiveExceptionMessage(exc));
            }
        }
    }
}
