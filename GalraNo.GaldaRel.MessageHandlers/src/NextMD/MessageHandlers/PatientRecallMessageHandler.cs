/*
 * Handles a queued patient recall notification. On the client side it records an audit entry that
 * a recall was sent. It reads the patient name from the contract's PersonID and uses the first
 * practice found for the contract's practice id. Any failure there is swallowed, and the base
 * step's result is returned. On the server side it stamps a send date if none is set and runs the
 * base processing. Then, only when a practice and a person are found, it renders the RTF body to a
 * stored PDF patient document and emails the recall template. GenerateDocumentMessage catches its
 * own exceptions, so a failed conversion still lets the email be attempted.
 */
using System;

using GalraNo.Core.Logging;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Documents;

using GalraNo.NextMD.Guardian;
using GalraNo.NextMD.Messages;

using GalraNo.NextMD.Practice;
using GalraNo.NextMD.Contracts;
using System.IO;
using GalraNo.NextMD.Interfaces;
namespace GalraNo.NextMD.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)]
    [MessageProcessorClass("RCL_SND", "A008110D-5C45-4753-A286-0C88DAD7526A", "Recall Notification", "Patient Recall Notification", true)]
    public class PatientRecallMessageHandler : QueuedMessageProcessorBase<PatientRecall, PatientRecallData>
    {


        public PatientRecallMessageHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Recall Notification")
        {
        }

        /// <summary>
        /// The result is whatever the base step returned, and audit problems never change it,
        /// because every exception in the try is caught with nothing done.
        /// </summary>
        protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            bool retCode = base.ClientMessageSpecificProcessing(cdb);

            try
            {
                NextMDPatient patient = new NextMDPatient(cdb, m_ContractObject.PersonID);
                string strPatName = string.Empty;

                if (patient != null)
                {
                    // Produces surname, comma, space, given name, so LastName "Doe" and FirstName
                    // "Jan" become "Doe, Jan".
                    strPatName = patient.LastName + ", " + patient.FirstName;
                }


                //Need to setup audit context for patient portal use only
                NextMDPracticesCollection mgPracticesCollection = new NextMDPracticesCollection(cdb, m_ContractObject.NxPracticeId, false);

                GaldaRel.Auditing.Audit obj_Audit = GaldaRel.Auditing.Audit.GetInstance();
                // SetContext runs before RecallSent so the audit entry carries the first
                // practice's enterprise and practice ids and this connection's data source, user
                // and connection string.
                obj_Audit.SetContext(mgPracticesCollection[0].EnterpriseId, mgPracticesCollection[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");

                //	In portal log:
                //		(auxMaster) EnterpriseId
                //		(auxMaster) PracticeId
                //		(auxMaster) ApplicationName - is the ODBC datasource
                //		(ClientDatabase) GalraNo User - is NGUserName
                //		(ClientDatabase) GalraNo User encodedPwd - is NGPassword
                //		(ClientDatabase Credentials) - is the ConnectionString
                //		CanAllowClientServerContextSwitch = TRUE

                obj_Audit.RecallSent(m_ContractObject.RecallPlanId, m_ContractObject.PersonID, strPatName, m_ContractObject.FormID, "EPM", "PatientPortal");

            }
            catch{}
            return retCode;
        }

        /// <summary>
        /// Generate the client host administrative message.
        /// </summary>
        protected override void ServerMessageSpecificProcessing()
        {
            try
            {
                // Only a missing date is filled, so a send date already on the contract is kept.
                // GenerateDocumentMessage later uses it as the document's DateUploaded.
                if (!m_ContractObject.NotificationSendDate.HasValue)
                {
                    m_ContractObject.NotificationSendDate = DateTime.UtcNow;
                }

                // The base step runs with the send date already set on the contract.
                base.ServerMessageSpecificProcessing();
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry, Configuration.DSNEntry.IsPortalServerDB, Configuration.LogTargetName))
                {
                    NextMDPracticesCollection mgPracticesCollection = new NextMDPracticesCollection(cdb, m_ContractObject.NxPracticeId);

                    // With no practice or no person row, nothing is generated or sent, and the
                    // message still ends without an exception.
                    if (mgPracticesCollection.Count > 0)
                    {
                        NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_ContractObject.PersonID, true);

                        if (persons.Count > 0)
                        {
                            // The document is stored before the email is sent.
                            GenerateDocumentMessage(cdb, ref mgPracticesCollection, ref persons);

                            SendEmailNotification(cdb, ref mgPracticesCollection, ref persons);

                        }


                    }



                }//end cdb using block
            }
            catch (Exception ex)
            {
                //Alert if specific processing failed
                base.HandleException(ex, "Failed to Process Recall Notification");
            }
        }



        /// <summary>
        /// Writes the contract Body to a temp RTF file, converts it to PDF and saves the bytes as a
        /// document file plus a patient document wrapper. Both share the contract Id, and the temp
        /// files are deleted afterwards.
        /// </summary>
        private void GenerateDocumentMessage(ClientDatabaseConnection cdb, ref NextMDPracticesCollection Practices, ref NGWebPersonCollection persons)
        {
            // Only logs a warning and carries on, because the document content comes from the
            // contract Body, not from the attachments.
            if (this.MessageHeader.Attachments == null)
                Logger.Warning(Configuration.LogTargetName, string.Format("Missing Document Attachment for message id :  {0}, Practice id {1}, ", MessageHeader.Id, MessageHeader.NxPracticeId));

            // The path is built from the contract Id, so Id "abc" gives "abc.rtf" in the system
            // temp folder. Two messages with the same Id would use the same file.
            string temp_in = Path.Combine(Path.GetTempPath(), m_ContractObject.Id + ".rtf");

            try
            {
                if (Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace(Configuration.LogTargetName, m_ContractObject.ToString());
                }

                NGPDFConverterProxy nPdfConverter = new NGPDFConverterProxy(Configuration.LogTargetName);

                if (Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace(Configuration.LogTargetName, "Converter Status " + nPdfConverter.Enabled.ToString());
                    Logger.Trace(Configuration.LogTargetName, "Temp file Name : " + temp_in);
                    Logger.Trace(Configuration.LogTargetName, "File Type : " + DocumentTypes.RTF);



                    Logger.Trace(Configuration.LogTargetName, "A");

                }

                Logger.Trace(Configuration.LogTargetName, "Converting Document File : " + temp_in);


                // Overwrites any file already at that path.
                File.WriteAllText(temp_in, m_ContractObject.Body);

                Logger.Trace(Configuration.LogTargetName, "1");
                // The converter returns the path of the PDF it produced. Success is judged below
                // by whether that file exists.
                string pdfDocPath = nPdfConverter.ConvertFile(temp_in, DocumentTypes.RTF);

                Logger.Trace(Configuration.LogTargetName, "2");

                // A failed conversion is only traced: no document is saved, and cleanup still
                // runs.
                if (File.Exists(pdfDocPath) == false)
                {
                    Logger.Trace(Configuration.LogTargetName, "Failed to convert document");

                }
                else
                {

                    NextMDDocumentFile docFile = new NextMDDocumentFile();

                    // The contract Id is used as both Id and DocGuid, and the wrapper below gets
                    // the same values, which ties the wrapper to this file.
                    docFile.Id = m_ContractObject.Id;
                    docFile.DocGuid = m_ContractObject.Id;
                    docFile.FileType = DocumentTypes.PDF;
                    docFile.FileData = File.ReadAllBytes(pdfDocPath);
                    docFile.FileSize = docFile.FileData.Length;
                    docFile.ProviderGuid = System.Guid.Empty.ToString();
                    docFile.Name = m_ContractObject.Subject;
                    // The file is saved before its wrapper.
                    docFile.Save(cdb, new ServiceUserAccount());

                    //now save a document wrapper

                    var doc = new NextMDPatientDocument();
                    doc.DocGuid = m_ContractObject.Id;
                    doc.Id = m_ContractObject.Id;
                    doc.Comments = m_ContractObject.Subject;

                    // The fallback to the current UTC time only matters when this method runs
                    // without the server step having stamped the send date.
                    if (m_ContractObject.NotificationSendDate.HasValue)
                        doc.DateUploaded = (DateTime)m_ContractObject.NotificationSendDate;
                    else
                        doc.DateUploaded = DateTime.UtcNow;

                    doc.NXPracticeId = m_ContractObject.NxPracticeId;
                    doc.NXPatientID = m_ContractObject.PersonID;
                    doc.Save(cdb, new ServiceUserAccount());

                    Logger.Trace(Configuration.LogTargetName, "F");
                }

                //now clean up the temp files.
                try
                {
                    // When the converter returned null, File.Exists returns false and no delete is
                    // attempted. A delete error is reported here without reaching the outer catch.
                    if (File.Exists(temp_in))
                        File.Delete(temp_in);

                    if (File.Exists(pdfDocPath))
                        File.Delete(pdfDocPath);
                }
                catch (Exception ex)
                {
                    HandleException(ex, "ServerMessageSpecificProcessing");

                }

            }
            catch (Exception ex)
            {
                //Alert if specific processing failed
                HandleException(ex, "ServerMessageSpecificProcessing");

            }

        }
        /// <summary>
        /// Builds a high-priority communication from the contract's subject, body and creation
        /// time. It is sent from the practice and addressed to the contract's person, with the
        /// display name taken from the first person in the collection, and then saved.
        /// </summary>
        private void GenerateCommMessage(ClientDatabaseConnection cdb, ref NextMDPracticesCollection Practices, ref NGWebPersonCollection persons)
        {

            GalraNo.GaldaRel.Communications.GaldaRelCommunication comm = new GalraNo.GaldaRel.Communications.GaldaRelCommunication();

            comm.Id = m_ContractObject.Id;
            comm.Subject = m_ContractObject.Subject;
            comm.Body = m_ContractObject.Body;
            comm.HighPriority = true;
            comm.ReceivedWhen = m_ContractObject.CreateTimeStamp;
            comm.ReceivedWhenTz = m_ContractObject.CreateTimeStampTZ;
            comm.SenderType = GalraNo.GaldaRel.Communications.DeliveryAddressType.Practice;
            comm.SenderID = "-50";
            comm.SenderName = m_ContractObject.PracticeName;
            comm.PracticeID = m_ContractObject.PracticeID;
            comm.NXPraciceID = m_ContractObject.NxPracticeId;
            comm.SenderName = m_ContractObject.PracticeName;

            var p = new GalraNo.GaldaRel.Communications.DeliveryAddress();
            p.AddressId = m_ContractObject.PersonID;
            p.AddressType = GalraNo.GaldaRel.Communications.DeliveryAddressType.Person;
            p.CommunicationsId = m_ContractObject.Id;


            p.Name = UtilityFunctions.RemoveDuplicateWhiteSpace(persons[0].FullNameLastNameFirst);
            comm.ToList.Add(p);

            comm.Save(cdb, new ServiceUserAccount());



        }



        /// <summary>
        /// Sends the RECALL_MAIL template for the contract's practice. The objects passed are the
        /// first person, the first practice, and that person's first address, or null when the
        /// person has none.
        /// </summary>
        private void SendEmailNotification(ClientDatabaseConnection cdb, ref NextMDPracticesCollection Practices, ref NGWebPersonCollection persons)
        {
            try
            {
                // The count is rechecked here so the method does not index into an empty
                // collection even when called directly.
                if (persons.Count > 0)
                {
                    //Send mail if possible
                    SendEmail(NextMDPracticeWebTextItems.RECALL_MAIL, m_ContractObject.NxPracticeId, "GalraNo Patient Portal Recall Notification", new NGWebObject[]{persons[0], Practices[0],
                        persons[0].Addresses.Count > 0 ? persons[0].Addresses[0] : null});


                }

            }
            catch (Exception ex)
            {
                //Alert if specific processing failed
                base.HandleException(ex, "Failed to Process Recall Notification");
            }
        }





    }
}
