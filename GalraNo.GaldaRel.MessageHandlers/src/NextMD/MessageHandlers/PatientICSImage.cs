/*
 * Handles queued ICS image messages in two stages. On the client, PreProcessClientMessage
 * deserializes the ICSImage contract from the header XML, stamps it with the creator of the newest
 * matching document action, writes it back and retypes the header as ICS_IMGINT so that a
 * different processor receives it. On the server, ServerProcessFileAttachment rebuilds the
 * contract into m_ContractObject. ServerMessageSpecificProcessing then relies on that field to
 * store the attached file and a patient document record and, when both saves succeed, to email the
 * patient. The stages share the message through MessageHeader and the contract through
 * m_ContractObject.
 */
using System;
using System.Linq;
using System.IO;
using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Core;
using GalraNo.NextMD.CommServiceObjs;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Engines;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Documents;
using GalraNo.NextMD.Guardian;
using GalraNo.Core.Logging;
namespace GalraNo.NextMD.MessageHandlers
{
    /// <summary>
    /// Registers the class for the ICS_IMAGE message type; client preprocessing retypes the header
    /// away from this value.
    /// </summary>
    [MessageProcessorClassCategoryAttribute(MessageProcessorProductCategory.NextMD)]
    [MessageProcessorClassAttribute("ICS_IMAGE", "A008110D-5C45-4753-A286-0C88DAD7526A", "ICS Images", "Patient ICS Images", true)]
    public class PatientICSImage : QueuedMessageProcessorBase<ICSImage, ICSImageData>
    {
        public PatientICSImage(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "ICS Images")
        {
        }
        public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
        {
            string xml = MessageHeader.Message;
            // Convert the XML string message header to form the message object.
            m_ContractObject = (ICSImage)SerializationUtility.FromXml(ref xml, typeof(ICSImage));

            // Any failure while loading actions is swallowed, leaving CreatedBy as deserialized,
            // and the message is still forwarded.
            try
            {
                NextMDDocumentActionCollection actions = new NextMDDocumentActionCollection(cdb, m_ContractObject.DocumentId, m_ContractObject.PersonId);
                // Actions created by "-50" are excluded and the rest are sorted newest first, so
                // First() gives the latest creator; e.g. actions by A at 10:00, -50 at 11:00 and B
                // at 09:00 yield A.
                var src = actions.Where(x => x.CreatedBy != "-50").OrderByDescending(x => x.CreateTimeStamp);
                if (src.Count() > 0)
                {
                    m_ContractObject.CreatedBy = src.First().CreatedBy;
                }
            }
            catch
            {
            }
            // Reserializes so the CreatedBy change travels with the message into the next stage.
            MessageHeader.Message = SerializationUtility.ToXml(m_ContractObject);
            // Modify the message type to indicate a intermediate level of processing.
            MessageHeader.Type = "ICS_IMGINT";
            return true;
        }

        /// <summary>
        /// Rebuilds m_ContractObject from the header XML; if deserialization throws, it reports
        /// through HandleException and returns false.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            bool rc = true;

            try
            {
                // Conver the XML string message header to form the message object.
                string xml = MessageHeader.Message;
                m_ContractObject = (ICSImage)SerializationUtility.FromXml(ref xml, typeof(ICSImage));
            }
            catch (Exception ex)
            {
                HandleException(ex, "ServerProcessFileAttachment");
                rc = false;
            }

            return rc;
        }

        protected override void ServerMessageSpecificProcessing()
        {
            try
            {
                // The base processing runs before any practice or person lookup.
                base.ServerMessageSpecificProcessing();
                // The connection is built from the configured DSN entry, whose portal-server flag
                // is read by casting it to OdbcDataSourceEntry, and is disposed at the end of the
                // block.
                using (ClientDatabaseConnection db = new ClientDatabaseConnection(Configuration.DSNEntry, ((OdbcDataSourceEntry)Configuration.DSNEntry).IsPortalServerDB, Configuration.LogTargetName))
                {

                    NextMDPracticesCollection practices = new NextMDPracticesCollection(db, m_ContractObject.NXPracticeId);
                    // Nothing is stored or sent unless both the practice and the web person for
                    // the contract's ids are found.
                    if (practices.Count > 0)
                    {
                        NGWebPersonCollection personlist = new NGWebPersonCollection(db, m_ContractObject.PersonId, true);

                        if (personlist.Count > 0)
                        {
                            // The email is sent only when both the file and the patient document
                            // record saved.
                            if (GenerateDocumentMessage(db, ref practices, ref personlist))
                            {
                                SendPatientDocEmailNotification(db);
                            }
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                // Errors are reported through HandleException and not rethrown, so the method
                // returns normally.
                HandleException(ex, "Failed to Process Notification");
            }
        }

        /// <summary>
        /// Stores the first attachment as a document file and links it to the patient through a
        /// document record, both keyed by the contract Id as Id and DocGuid; returns true only when
        /// both saves succeed. The practice and person collections are passed by ref but not read
        /// here.
        /// </summary>
        private bool GenerateDocumentMessage(ClientDatabaseConnection cdb, ref NextMDPracticesCollection Practices, ref NGWebPersonCollection persons)
        {
            bool rc = false;
            // A missing attachment list is logged with the message and practice ids, and
            // processing continues.
            if (MessageHeader.Attachments == null)
            {
                Logger.Warning(Configuration.LogTargetName, string.Format("Missing Document Attachment for message id :  {0}, Practice id {1}, ", MessageHeader.Id, MessageHeader.NxPracticeId));
            }

            // The temp path is named after the contract Id with an .rtf extension.
            string TempOutputFilePath = Path.Combine(Path.GetTempPath(), m_ContractObject.Id + ".rtf");
            try
            {
                if (Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace(Configuration.LogTargetName, m_ContractObject.ToString());
                }

                NextMDDocumentFile item = new NextMDDocumentFile();
                string guid = m_ContractObject.Id;
                item.Id = guid;
                item.DocGuid = guid;
                item.FileType = DocumentTypes.ICSWebDocuments;
                // FileSize is taken from the buffer length, so it matches the bytes stored.
                item.FileData = MessageHeader.Attachments[0].FileBuffer;
                item.FileSize = item.FileData.Length;
                item.Name = m_ContractObject.Description;
                item.ExternalId = m_ContractObject.DocumentId;
                rc = item.Save(cdb, new ServiceUserAccount());


                NextMDPatientDocument docItem = new NextMDPatientDocument();
                docItem.DocGuid = guid;
                docItem.Id = guid;
                docItem.Comments = m_ContractObject.Comments;
                // DateTime.MinValue marks an unset timestamp; in that case the upload time becomes
                // the current UTC time.
                if (m_ContractObject.CreateTimeStamp != DateTime.MinValue)
                {
                    docItem.DateUploaded = m_ContractObject.CreateTimeStamp;
                }
                else
                {
                    docItem.DateUploaded = DateTime.UtcNow;
                }
                docItem.NXPracticeId = m_ContractObject.NXPracticeId;
                docItem.NXPatientID = m_ContractObject.PersonId;
               
                // Short-circuit: if the file save failed, the patient document is not saved and rc
                // stays false.
                rc = rc && docItem.Save(cdb, new ServiceUserAccount());

                Logger.Trace(Configuration.LogTargetName, "F");
                // Deletes any file at the temp path; a failure here is reported but does not
                // change rc.
                try
                {
                    // Delete the temp file
                    if (File.Exists(TempOutputFilePath))
                        File.Delete(TempOutputFilePath);
                }
                catch (Exception ex)
                {
                    HandleException(ex, "ServerMessageSpecificProcessing");
                }
            }
            catch (Exception ex)
            {
                // Any exception during the saves makes the method report failure.
                rc = false;
                HandleException(ex, "ServerMessageSpecificProcessing");
            }

            return rc;
        }

        /// <summary>Sends a patient ICS document emial notification.</summary>
        ///
        /// <param name="cdb">The cdb.</param>
        ///
        /// <returns>True if it succeeds, false if it fails.</returns>
        private bool SendPatientDocEmailNotification(ClientDatabaseConnection cdb)
        {
            bool rc = true;

            try
            {
                // When email is disabled in the server configuration, the method returns true
                // without sending.
                if ((Configuration as QueueProcessorConfigServer).DisableEmail) return rc;

                //get the practice 
                NextMDPracticesCollection PracticeList = new NextMDPracticesCollection(cdb, m_ContractObject.NXPracticeId);

                NextMDProvider provider = new NextMDProvider();
                // This fixed name stands in for the provider in the notification text.
                provider.Name = "the medical staff ";

                string subject = "New Document available at Patient Portal";
                // Presence of the NGWEB_ACCOUNT table selects the person-based path; without it
                // only the patient-collection path runs.
                if (cdb.DoesTableExist(("NGWEB_ACCOUNT")))
                {
                    Logger.Trace(Configuration.LogTargetName, "Sending Email Notification using new methods");

                    NGWebPersonCollection personlist = new NGWebPersonCollection(cdb, m_ContractObject.PersonId, true);
                    // With no web person found, falls back to the practice's patient collection
                    // and emails its first entry only when it is non-empty.
                    if (personlist.Count == 0)
                    {
                        Logger.Trace(Configuration.LogTargetName, "Sending Email via legacy methods");
                        NextMDPatientCollection patientList = new NextMDPatientCollection(cdb, m_ContractObject.NXPracticeId);
                        Logger.Trace(Configuration.LogTargetName, "Practice Count :  " + PracticeList.Count.ToString());
                        Logger.Trace(Configuration.LogTargetName, "Profile Count : " + patientList.Count.ToString());
                        Logger.Trace(Configuration.LogTargetName, "Practice Id " + m_ContractObject.NXPracticeId);
                        Logger.Trace(Configuration.LogTargetName, "Person Id " + m_ContractObject.PersonId);
                        if (patientList.Count > 0)
                        {
                            SendEmail(NextMDPracticeWebTextItems.EmailNotificationForICSDocuments, PracticeList[0].Id, subject, patientList[0], PracticeList[0], provider);
                        }
                    }
                    else
                    {
                        // Passes the person's first address, or null when the person has none.
                        SendEmail(NextMDPracticeWebTextItems.EmailNotificationForICSDocuments, m_ContractObject.NXPracticeId, subject, personlist[0], PracticeList[0], provider, (personlist[0].Addresses.Count > 0 ? personlist[0].Addresses[0] : null));

                    }
                }
                else
                {
                    Logger.Trace(Configuration.LogTargetName, "Sending Email via legacy methods");
                    NextMDPatientCollection patientList = new NextMDPatientCollection(cdb, m_ContractObject.NXPracticeId);
                    Logger.Trace(Configuration.LogTargetName, "Practice Count :  " + PracticeList.Count.ToString());
                    Logger.Trace(Configuration.LogTargetName, "Profile Count : " + patientList.Count.ToString());
                    Logger.Trace(Configuration.LogTargetName, "Practice Id " + m_ContractObject.NXPracticeId);
                    Logger.Trace(Configuration.LogTargetName, "Person Id " + m_ContractObject.PersonId);



                    SendEmail(NextMDPracticeWebTextItems.EmailNotificationForICSDocuments, PracticeList[0].Id, subject, patientList[0], PracticeList[0], provider);

                }
            }
            catch (Exception ex)
            {
                // Any exception turns the result into false after being reported.
                rc = false;
                HandleException(ex, "SendPatientDocEmailNotification");
            }

            return rc;
        }
    }
}
