/*
 * Handles an ICS image recall message by replacing a patient's portal document with a PDF rendered
 * from the practice's replacement-notice text. On the client, PreProcessClientMessage deserializes
 * the ICSImage contract from the message XML and writes the text from ExtractRecallDocBase to a
 * temp file. It then converts that file to PDF and swaps the message attachments for one
 * attachment holding the PDF bytes. On the server, ServerProcessFileAttachment restores the
 * contract into the shared m_ContractObject field. ServerMessageSpecificProcessing then reads that
 * field to find the practice and person, and calls ReplaceDocumentMessage to store the PDF and
 * repoint the patient's document records. The email notification is sent only when
 * ReplaceDocumentMessage returns true.
 */
using System;
using System.Diagnostics;
using System.Configuration;
using System.IO;
using System.Web;
using System.Web.Security;
using System.Web.UI;
using System.Web.UI.WebControls;
using System.Web.UI.WebControls.WebParts;
using System.Web.UI.HtmlControls;
using System.Data.Sql;
using System.Linq;
using System.Collections.Generic;

using SerializationUtility = GalraNo.RT.ComClient.SerializationUtility;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Managers;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Interfaces;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.RecallDataCollection;
using GalraNo.GaldaRel.Constants;
using GalraNo.PatientPortal.Proxy;

using pProvider = GalraNo.GaldaRel.Practice.GaldaRelProvider;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("ICS_RECALL", "A008110D-5C45-4753-A286-0C88DAD7526A", "ICS Image recall", "Patient ICS Images", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)]
    public class PatientICSImageRecall : QueuedMessageProcessorBase<ICSImage, ICSImageData>
    {

        /// <summary>
        /// Initializes a new instance of the <see cref="PatientICSImageRecall" /> class.
        /// </summary>
        /// <param name="cfg">The CFG.</param>
        /// <param name="msg">The MSG.</param>
        /// <param name="isPartOfBulkMessage">if set to <c>true</c> [is part of bulk message].</param>
        public PatientICSImageRecall(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "ICS Image Recall")
        {

        }

        /// <summary>
        /// Perform pre processing on the client before sending the message to the queue
        /// </summary>
        /// <param name="cdb"></param>
        /// <returns></returns>
        public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {

            // Both paths start as empty strings so the finally block can test and delete them even
            // when an earlier step throws before they are assigned.
            string sPdfFile = String.Empty;
            string sRtfFile = String.Empty;
            try
            {
                string sXml = MessageHeader.Message;
                // Setting m_ContractObject here means ExtractRecallDocBase skips its own
                // deserialization, because it only parses the XML when the field is null.
                m_ContractObject = (ICSImage)SerializationUtility.FromXml(ref sXml, typeof(ICSImage));

                //the message is a recall add the path to the attachment
           sRtfFile = Path.Combine(Path.GetTempPath(), m_ContractObject.Id + ".html");
                // The temp file is named after the contract Id and holds the rendered practice
                // text. That text is merged with practice and person data and becomes the body of
                // the PDF.
                System.IO.File.WriteAllText(sRtfFile, ExtractRecallDocBase(cdb));

                // The converter writes its diagnostics to ASPOSE.log inside the configured log
                // directory.
                NGPDFConverterProxy pdfConverter = 
                    new NGPDFConverterProxy(Configuration.LogDirectory + @"\ASPOSE.log");

                // Throwing here sends control to the catch block, which logs the error and returns
                // false, so base preprocessing is never reached for this message.
                if (!pdfConverter.Enabled)
                {
                    throw new Exception("Failed to initialize the PDF Converter.");
                }

                // The input is treated as HTML, and the returned value is the path of the PDF the
                // converter produced, which is read back and later deleted.
                sPdfFile = pdfConverter.ConvertFile(sRtfFile, DocumentTypes.Html);

                //serialize the data back as a message attachment 
                byte[] btPDFData = File.ReadAllBytes(sPdfFile);

                // The existing attachment list is replaced by a one-element array, so only the PDF
                // travels on to the server.
                MessageFileAttachment[] att = new MessageFileAttachment[1];
                att[0] = new MessageFileAttachment();
                att[0].FileBuffer = btPDFData;
                // The folder is copied from the incoming first attachment, so the message must
                // already carry at least one attachment. Otherwise this index throws and the
                // method returns false.
                att[0].Folder = MessageHeader.Attachments[0].Folder;
                //populate our message to pass along

                MessageHeader.Attachments = att;

            }
            catch (Exception ex)
            {
                // GUI display is turned off so the failure is only logged to the configured target
                // and no dialog appears.
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, Configuration.LogTargetName);
                // Returning false here skips base.PreProcessClientMessage; the finally block still
                // runs first.
                return false;
            }
            finally
            {
                // Both temp files are removed on success and on failure. Delete errors are
                // swallowed so cleanup cannot replace the method's result or the original
                // exception.
                try
                {
                    if (File.Exists(sPdfFile))
                    {
                        File.Delete(sPdfFile);
                    }
                    if (File.Exists(sRtfFile))
                    {
                        File.Delete(sRtfFile);
                    }
                }
                catch { }
            }
            // Reached only when every step above succeeded, so base preprocessing sees the message
            // with the PDF attachment in place.
            return base.PreProcessClientMessage(cdb);
        }

        /// <summary>
        /// Method to perform server specific processing on file attachments.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            bool result = true;

            try
            {
                string sXml = MessageHeader.Message;
                // Repopulates m_ContractObject from the message XML.
                // ServerMessageSpecificProcessing, ReplaceDocumentMessage and
                // SendPatientDocEmailNotification all read that field without parsing it
                // themselves.
                m_ContractObject = (ICSImage)SerializationUtility.FromXml(ref sXml, typeof(ICSImage));
            }
            catch (Exception e)
            {
                // A parse failure is logged and reported as false rather than thrown.
                HandleException(e, "ServerProcessFileAttachment");
                result = false;
            }
            return result;
        }

        /// <summary>
        /// Performs all server processing for the message. 
        /// </summary>
        protected override void ServerMessageSpecificProcessing()
        {
            try
            {
                //the server portion of the code
                base.ServerMessageSpecificProcessing();

                // The connection is built from the configured DSN entry, cast to an ODBC entry to
                // read its portal-server flag, and disposed when the block ends.
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry, ((OdbcDataSourceEntry)Configuration.DSNEntry).IsPortalServerDB, Configuration.LogTargetName))
                {
                    GaldaRelPracticesCollection Practice = new GaldaRelPracticesCollection(cdb, m_ContractObject.NXPracticeId);

                    // If the practice or the person is not found, processing ends quietly, with no
                    // replacement and no email.
                    if (Practice.Count > 0)
                    {
                        NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_ContractObject.PersonId, true); // change from Patient
                        if (persons.Count > 0)
                        {
                            // The notification is sent only when every save in
                            // ReplaceDocumentMessage succeeded and no exception occurred there.
                            if (ReplaceDocumentMessage(cdb, ref Practice, ref persons))
                            {
                                SendPatientDocEmailNotification(cdb);
                            }
                        }

                    }
                }

            }
            catch (Exception ex)
            {
                // Failures are logged under this text and not rethrown, so the caller gets no
                // signal from this method.
                HandleException(ex, "Failed to Process Recall Notification");
            }
        }

        /// <summary>
        /// Returns true only when every save in every matching document's transaction succeeded.
        /// Any exception sets the result to false. The two ref collections are passed in but the
        /// method looks up practice and person again itself.
        /// </summary>
        private bool ReplaceDocumentMessage(ClientDatabaseConnection cdb, ref GaldaRelPracticesCollection Practices , ref NGWebPersonCollection persons)
        {
            bool result = true;

            // A missing attachment list is only logged. Processing continues and fails later at
            // Attachments[0], where the outer catch reports it and returns false.
            if (this.MessageHeader.Attachments == null)
            {
                Logger.Warning(Configuration.LogTargetName, string.Format("Missing Document Attachment for message id :  {0}, Practice id {1}, ", this.MessageHeader.Id, this.MessageHeader.NxPracticeId));
            }

            string htmlFile = Path.Combine(Path.GetTempPath(), m_ContractObject.Id + ".rtf");
            try
            {
                // Loads the existing document files that match the contract. Each one found gets
                // its own replacement and transaction below.
                GaldaRelDocumentFileCollection dc = new GaldaRelDocumentFileCollection(
                    cdb,
                    m_ContractObject
                    );

                if (dc.Count > 0)
                {
                    foreach (GaldaRelDocumentFile galdaRelDocumentFile in dc)
                    {
                        // Finds this person's patient-document records in the practice that point
                        // at the current document file. Only the first one found is replaced.
                        GaldaRelPatientDocumentCollection dcoll =
                            new GaldaRelPatientDocumentCollection(
                                cdb,
                                m_ContractObject.PersonId,
                                m_ContractObject.NXPracticeId,
                                galdaRelDocumentFile.Id);

                        if (dcoll.Count > 0)
                        {


                            // All saves for one document file share this block, and it is
                            // completed only when result is still true at its end.
                            using (TransactionalBlock trans = new TransactionalBlock(cdb))
                            {
                                //create a file for the new document
                                GaldaRelDocumentFile newDoc = new GaldaRelDocumentFile();
                                // The new file's Id and DocGuid both take the contract Id. That
                                // same value later becomes the ItemId of every copied data item.
                                var id = m_ContractObject.Id;
                                newDoc.Id = id;
                                newDoc.DocGuid = id;
                                newDoc.FileType = DocumentTypes.Pdf;
                                // These are the PDF bytes the client placed in the single
                                // attachment during preprocessing.
                                newDoc.FileData = this.MessageHeader.Attachments[0].FileBuffer;
                                newDoc.FileSize = newDoc.FileData.Length;
                                // The contract's DocumentId is kept as the external reference,
                                // while the display name is carried over from the file being
                                // replaced.
                                newDoc.ExternalId = m_ContractObject.DocumentId;
                                newDoc.Name = galdaRelDocumentFile.Name;

                                // Because of the short-circuit &&, once any save fails, later Save
                                // calls are skipped. For example, if this save returns false,
                                // newPatDoc and oldPatDoc are never saved, result stays false and
                                // the transaction is not completed.
                                result = result && newDoc.Save(cdb, new ServiceUserAccount());

                                //set the old doc for deletion
                                GaldaRelPatientDocument oldPatDoc = dcoll[0];
                                //create a new doc for the patient
                                GaldaRelPatientDocument newPatDoc = new GaldaRelPatientDocument(oldPatDoc);

                                newPatDoc.DocGuid = newDoc.Id;
                                newPatDoc.Id = newDoc.Id;
                                newPatDoc.Comments = m_ContractObject.Comments;
                                //save it
                                result = result && newPatDoc.Save(cdb, new ServiceUserAccount());

                                // The old record is flagged as deleted and saved, not removed.
                                oldPatDoc.IsDeleted = true;

                                result = result && oldPatDoc.Save(cdb, new ServiceUserAccount());

                                //also replace a few other items that mimic this document
                                Logger.Trace(Configuration.LogTargetName, "ICS Image recall finished");

                                // A missing practice throws inside the transaction. The outer
                                // catch turns that into false, and Complete is never called.
                                GaldaRelPracticesCollection npc = new GaldaRelPracticesCollection(cdb, m_ContractObject.NXPracticeId);
                                GaldaRelPractice nxPractice = null;
                                if (npc.Count == 0)
                                {
                                    throw new InvalidDataException("GaldaRel Practice was not found");
                                }
                                else
                                {
                                    nxPractice = npc[0];
                                }
                                //also replace it in the patient -> practice documents
                                //since this is an anonymous user use the guardian.patient id
                                NGWebPerson wp = null;
                                // If the person is not found, the grant and profile updates are
                                // both skipped, but the document saves above still count toward
                                // result.
                                NGWebPersonCollection wpc = new NGWebPersonCollection(cdb, m_ContractObject.PersonId, true);
                                if (wpc.Count > 0)
                                {
                                    wp = wpc[0];
                                    // Reads the grants tied to this person within the practice.
                                    // Each grant may point to another person who also holds a copy
                                    // of the document.
                                    Guardian.NGWebGrantsCollection wpcgrc = new Guardian.NGWebGrantsCollection(cdb, wp, nxPractice);
                                    foreach (NGWebGrant grant in wpcgrc)
                                    {
                                        //ignore parent level and practice level permissions
                                        if (grant.EntityID == m_ContractObject.PersonId)
                                            continue;

                                        // Only person-type grants whose SecurableID equals one of
                                        // the two listed IDs, compared case-insensitively, lead to
                                        // a data-item copy.
                                        if ((grant.EntityType == NGWebGrant.EntityTypeEnum.ngWebPerson))
                                        {
                                            //use messaging and legacy permissions
                                            if (string.Compare(grant.SecurableID, "2704CE84-C8A7-42E8-9E59-88391CFB9795", true) == 0 ||
                                                string.Compare(grant.SecurableID, "134EA42E-6B36-4EAA-9908-54C7C0C619C5", true) == 0)
                                            {
                                                // get the patient information 
                                                NGWebPersonCollection gobjp = new NGWebPersonCollection(cdb, grant.EntityID, true);
                                                if (gobjp.Count > 0)
                                                {
                                                    // Only the first account of the grantee person is
                                                    // used.
                                                    NGWebAccountCollection gpw = new NGWebAccountCollection(cdb, gobjp[0]);
                                                    if (gpw.Count > 0)
                                                    {
                                                        //iterate through all the element that had this document
                                                        NGWebAccount gpwa = gpw[0];

                                                        // Looks up Document-type data items in that account
                                                        // that still reference the old file's DocGuid.
                                                        GaldaRelPatientDataItemCollection galdaRelPatientDataItemCollection = new GaldaRelPatientDataItemCollection(cdb, gpwa, galdaRelDocumentFile.DocGuid, GaldaRelPatientDataItemType.Document);
                                                        if (galdaRelPatientDataItemCollection.Count > 0)
                                                        {
                                                            GaldaRelPatientDataItem galdaRelPatientDataItem = galdaRelPatientDataItemCollection[0];
                                                            // The first matching item is cloned with a fresh
                                                            // GUID and pointed at the new document. The original
                                                            // item is left unchanged.
                                                            GaldaRelPatientDataItem newnextMDPatientDataItem = new GaldaRelPatientDataItem(galdaRelPatientDataItem);
                                                            newnextMDPatientDataItem.Id = System.Guid.NewGuid().ToString();
                                                            newnextMDPatientDataItem.ItemId = newDoc.DocGuid;
                                                            result = result && newnextMDPatientDataItem.Save(cdb, new ServiceUserAccount());
                                                        }
                                                    }
                                                }
                                            }
                                        }
                                    }

                                    //also add this as a document to the patient profile itself
                                    NGWebAccountCollection acoll = new NGWebAccountCollection(cdb, wp);
                                    // The same clone-and-repoint step is applied to the person's
                                    // own first account.
                                    if (acoll.Count > 0)
                                    {
                                        NGWebAccount galdaRelPatient = acoll[0];

                                        //add the patient data item to the profile
                                        GaldaRelPatientDataItemCollection galdaRelPatientDataItemCollectionProfile = new GaldaRelPatientDataItemCollection(cdb, galdaRelPatient, galdaRelDocumentFile.DocGuid, GaldaRelPatientDataItemType.Document);
                                        if (galdaRelPatientDataItemCollectionProfile.Count > 0)
                                        {
                                            GaldaRelPatientDataItem galdaRelPatientDataItem = galdaRelPatientDataItemCollectionProfile[0];
                                            GaldaRelPatientDataItem newnextMDPatientDataItem = new GaldaRelPatientDataItem(galdaRelPatientDataItem);
                                            newnextMDPatientDataItem.Id = System.Guid.NewGuid().ToString();
                                            newnextMDPatientDataItem.ItemId = newDoc.DocGuid;
                                            result = result && newnextMDPatientDataItem.Save(cdb, new ServiceUserAccount());
                                        }


                                    }
                                }

                                // Complete is called only when every save so far succeeded;
                                // otherwise the block is disposed without it.
                                if (result)
                                {
                                    trans.Complete();
                                }
                            } //trans
                        } //if
                    } //foreach
                }//if

                //delete the temp file
                try
                {
                    // Removes the temp file named after the contract Id if it exists. A delete
                    // failure is logged but does not change result.
                    if (File.Exists(htmlFile))
                    {
                        File.Delete(htmlFile);
                    }
                }
                catch (Exception e)
                {
                    HandleException(e, "ServerMessageSpecificProcessing");
                }

            }
            catch (Exception ex)
            {
                result = false;
                // Any failure, including the missing-practice exception thrown inside the loop,
                // ends up here and makes the method return false.
                HandleException(ex, "ServerMessageSpecificProcessing");
            }

            return result;
        }

        /// <summary>
        /// Extract the belly text 
        /// </summary>
        /// <returns></returns>
        private string ExtractRecallDocBase(ClientDatabaseConnection cdb)
        {
            
            // When called before the contract has been parsed, this restores it from the message
            // XML so the practice and person ids are available.
            if (m_ContractObject == null)
            {
                string sXml = MessageHeader.Message;
                m_ContractObject = (ICSImage)SerializationUtility.FromXml(ref sXml, typeof(ICSImage));
            }

            string base64 = null;

            GaldaRelPracticeWebText txt = null;
            // Loads the practice's ReplaceDocNotifEmailMessage text; the collection is then
            // indexed by that item key to get the entry to copy.
            GaldaRelPracticeWebTextCollection txts = new GaldaRelPracticeWebTextCollection(cdb, m_ContractObject.NXPracticeId, GaldaRelPracticeWebTextItems.ReplaceDocNotifEmailMessage);
            if (txts.Count > 0)
            {
                txt = new GaldaRelPracticeWebText(txts[GaldaRelPracticeWebTextItems.ReplaceDocNotifEmailMessage]);
            }

            //render the doc and merge it with our message
            if (txt != null)
            {
                // Collects the objects whose fields the text rendering can merge in: the practice,
                // the person, and that person's first address and first email address when
                // present.
                List<NGWebObject> additionalObjects = new List<NGWebObject>();

                //this is needed for replacing practice related HTML
                GaldaRelPracticesCollection npc = new GaldaRelPracticesCollection(cdb, m_ContractObject.NXPracticeId);
                if (npc.Count > 0)
                {
                    additionalObjects.Add(npc[0]);
                }

                //add the person
                NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_ContractObject.PersonId, true);
                if (persons.Count > 0)
                {
                    NGWebPerson person = persons[0];
                    additionalObjects.Add(person);

                    if (person.Addresses.Count > 0)
                    {
                        additionalObjects.Add(person.Addresses[0]);
                    }
                    if (person.EmailAddresses.Count > 0)
                    {
                        additionalObjects.Add(person.EmailAddresses[0]);
                    }
                }
                // The merge objects are passed only when at least one was found; otherwise the
                // text is rendered on its own.
                if (additionalObjects.Count > 0)
                {
                    base64 = txt.RenderText(additionalObjects.ToArray());
                }
                else
                {
                    base64 = txt.RenderText();
                }
            }

            // Returns null when the practice has no such text, because nothing is rendered in that
            // case.
            return base64;
        }
        
        /// <summary>
        /// Manages sending Patient email notification
        /// </summary>
        /// <param name="cdb"></param>
        /// <returns></returns>
        private bool SendPatientDocEmailNotification(ClientDatabaseConnection cdb)
        {
            bool result = true;

            string notificationEmailMessage = String.Empty;

            try
            {
                // Email options are always disabled for the Batch Server, so the email check is done on the portal server.
                if (!(this.Configuration as QueueProcessorConfigServer).DisableEmail)
                {
                    // The first practice in this lookup supplies the practice id and practice
                    // object for the email calls below.
                    GaldaRelPracticesCollection pc = new GaldaRelPracticesCollection(cdb,
                        m_ContractObject.NXPracticeId);

                    // The provider passed to the email holds only a fixed generic name, not a real
                    // provider record.
                    GaldaRelProvider provider = new GaldaRelProvider();

                    provider.Name = "the medical staff ";

                    String subject = "New Document available at GalraNo Patient Portal";

                    // The presence of the NGWEB_ACCOUNT table decides between the person-based
                    // path and the legacy patient-collection path.
                    if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
                    {
                        Logger.Trace(this.Configuration.LogTargetName, "Sending Email Notification using new methods");

                        NGWebPersonCollection address = new NGWebPersonCollection(cdb, this.m_ContractObject.PersonId, true);


                        // When no person matches the contract's PersonId, the first patient of the
                        // practice is used as the recipient instead.
                        if (address.Count == 0)
                        {
                            Logger.Trace(this.Configuration.LogTargetName, "Sending Email via legacy methods");

                            GaldaRelPatientCollection patients = new GaldaRelPatientCollection(cdb, this.m_ContractObject.NXPracticeId);

                            Logger.Trace(this.Configuration.LogTargetName, "Practice Count :  " + pc.Count.ToString());
                            Logger.Trace(this.Configuration.LogTargetName, "Profile Count : " + patients.Count.ToString());
                            Logger.Trace(this.Configuration.LogTargetName, "Practice Id " + this.m_ContractObject.NXPracticeId);
                            Logger.Trace(this.Configuration.LogTargetName, "Person Id " + this.m_ContractObject.PersonId);
                            if (patients.Count > 0)
                            {
                                // The legacy fallback sends only when the practice has at least
                                // one patient, using the HTML body text item.
                                SendEmail(GaldaRelPracticeWebTextItems.NotificationOfNewMessageHtmlBody, pc[0].Id, subject, patients[0], pc[0], provider);
                            }
                        }
                        else
                        {
                            // Send the email using the Person.Address objects.
                            SendEmail(GaldaRelPracticeWebTextItems.NotificationOfNewMessageHtmlBody, m_ContractObject.NXPracticeId, subject, address[0], pc[0], provider, (address[0].Addresses.Count > 0) ? address[0].Addresses[0] : null);
                        }
                    }
                    else
                    {
                        // Without the NGWEB_ACCOUNT table, the plain email message text item is
                        // used instead of the HTML body item.
                        Logger.Trace(this.Configuration.LogTargetName, "Sending Email via legacy methods");
                        GaldaRelPatientCollection patients = new GaldaRelPatientCollection(cdb, this.m_ContractObject.NXPracticeId);

                        Logger.Trace(this.Configuration.LogTargetName, "Practice Count :  " + pc.Count.ToString());
                        Logger.Trace(this.Configuration.LogTargetName, "Profile Count : " + patients.Count.ToString());
                        Logger.Trace(this.Configuration.LogTargetName, "Practice Id " + this.m_ContractObject.NXPracticeId);
                        Logger.Trace(this.Configuration.LogTargetName, "Person Id " + this.m_ContractObject.PersonId);

                        SendEmail(GaldaRelPracticeWebTextItems.NotificationOfNewMessageEmailMessage, pc[0].Id, subject, patients[0], pc[0], provider);
                    }
                }
            }
            catch (Exception e)
            {
                // Any failure while building or sending the email is logged and reported as false.
                result = false;
                HandleException(e, "SendPatientDocEmailNotification");
            }
            return result;
        }
    }
}
