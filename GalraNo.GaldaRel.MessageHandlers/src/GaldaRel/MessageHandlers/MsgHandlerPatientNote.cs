/*
 * Handles patient document upload messages in two stages. On the client, PatientDocument
 * deserializes the transaction, records an audit event, and then converts the attachment: first
 * through the EMR component to PDF, otherwise from HighEdit to RTF, and then merges multipage
 * image sets into one PDF. Each conversion writes its result back into MessageHeader, and some
 * also rewrite the message XML. On the server, PatientDocument saves the attachment as a new
 * import message typed PATDOCNC or PATDOCV2. PatientDocumentV2 handles the PATDOCV2 type: it runs
 * an external converter process to produce PDF bytes, saves the Document and PatientDocument
 * records, and sends an email notification when everything succeeded.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Diagnostics;
using System.Text;

using ND=GalraNo.GaldaRel;
using NDG=GalraNo.GaldaRel.Guardian;
using NDP = GalraNo.GaldaRel.Practice;
using NMD = GalraNo.GaldaRel.Data;
using NDM=GalraNo.GaldaRel.Messages;
using NDMA=GalraNo.GaldaRel.Attributes;
using NDMD = GalraNo.GaldaRel.Documents;
using NMDA = GalraNo.GaldaRel.Auditing;
using System.Data.Common;
using System.Threading;
using NGMH = GalraNo.GaldaRel.MessageHandlers;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.PatientPortal.Proxy;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [NDMA.MessageProcessorClassAttribute("PATIENTDOC", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Document Upload", "Document Export to GalraNo Patient Portal", true)]
    [NDMA.MessageProcessorClassCategoryAttribute(NDMA.MessageProcessorProductCategory.GaldaRel)]
    public sealed partial class PatientDocument : NDM.MessageProcessorBase<NDMD.GaldaRelPatientDocumentTransaction>
    {
        #region Constructors
        /// <summary>
        /// Passes the queue configuration and message straight through to the base processor, with
        /// "Document Upload" as the display label and the bulk flag unchanged.
        /// </summary>
        public PatientDocument(
            ref NDM.iQueueProcessorConfig cfg,
            ref NDM.iGaldaRelMessage msg,
            bool isPartOfBulkMessage)
            : base(
            ref cfg,
            ref msg,
            isPartOfBulkMessage,
            "Document Upload")
        {
        }
        #endregion

        #region Properties
        #endregion

        #region Overrides ProcessMessageClient
        /// <summary>
        /// Client-side preparation. It fills m_GalraNoObject from the message XML, and the
        /// conversion helpers below all read it, so deserialization has to come first. Audit
        /// problems are swallowed and do not stop the conversions. An exception anywhere else makes
        /// the method return false after HandleException.
        /// </summary>
        public override bool PreProcessClientMessage(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool procRes = true;
            try
            {
                string msgXml = MessageHeader.Message;
                // m_GalraNoObject is the instance state shared by TryEMRConvertion,
                // ConnvertHighEditToRTF and ConvertImageToDoc, and each of them may change its
                // Document.FileType.
                m_GalraNoObject = (NDMD.GaldaRelPatientDocumentTransaction)SerializationUtility.FromXml(ref msgXml, typeof(NDMD.GaldaRelPatientDocumentTransaction));

                // create a summary History event.

                try
                {
                    // This inner try has an empty catch, so a failed patient lookup, an empty
                    // practice collection or an audit error is dropped silently and processing
                    // goes on to the conversions.
                    NDP.GaldaRelPatient prof = new NDP.GaldaRelPatient(cdb, m_GalraNoObject.PatientDocument.NXPatientID);

                    string fullname = string.Empty;

                    if (prof != null)
                    {
                        // The display name is "LastName, FirstName". For example, LastName "Roe"
                        // and FirstName "Kim" give "Roe, Kim".
                        fullname = prof.LastName + ", " + prof.FirstName;
                    }

                    // Only the first practice in this collection supplies the enterprise and
                    // practice ids for the audit context.
                    NDP.GaldaRelPracticesCollection pracs = new NDP.GaldaRelPracticesCollection(cdb, MessageHeader.NXPracticeGUID, false);

                    NMDA.Audit audit = NMDA.Audit.GetInstance();
                    audit.SetContext(pracs[0].EnterpriseId, pracs[0].PracticeId, cdb.DataSourceName, cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");

                    // The audit call gets the transaction id, the patient id, the document name
                    // and the formatted patient name, with empty strings for the two remaining
                    // text arguments.
                    audit.DocumentSentByProvider(
                        m_GalraNoObject.Id,
                        m_GalraNoObject.PatientDocument.NXPatientID,
                        "",
                        m_GalraNoObject.Document.Name,
                        fullname,
                        "");

                }
                catch
                {
                }

                // The conversions run in a fixed order. RTF conversion runs only when the EMR
                // export produced no data or threw. ConvertImageToDoc runs after either path and
                // acts only on MULTIPAGE messages.
                if (!TryEMRConvertion(cdb))
                {
                    ConnvertHighEditToRTF();
                }
                ConvertImageToDoc();
            }
            catch (System.Exception ex)
            {
                HandleException(ex, "PreProcessClientMessage");
                procRes = false;
            }
            return procRes;
        }
        #endregion

        #region Overrides ProcessMessageServer

        /// <summary>
        /// On the server, this step only rebuilds m_GalraNoObject from the message XML. It returns
        /// false if deserialization throws.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            bool procRes = true;
            try
            {
                string msgXml = MessageHeader.Message;
                
                m_GalraNoObject = (NDMD.GaldaRelPatientDocumentTransaction)SerializationUtility.FromXml(ref msgXml, typeof(NDMD.GaldaRelPatientDocumentTransaction));
                
            }
            catch (System.Exception ex)
            {
                HandleException(ex, "ServerProcessFileAttachment");
                procRes = false;
            }
            return procRes;
        }

        /// <summary>
        /// Exports the document identified by PatientDocument.DocGuid through the EMR component
        /// created from the executable folder. The using block disposes the component as soon as
        /// the export returns. It returns true only when the export yields a non-empty stream.
        /// Every exception is logged and turned into false, which is what makes the caller fall
        /// back to RTF conversion.
        /// </summary>
        private bool TryEMRConvertion(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool retVal = false;
            MemoryStream docData = null;
            try {

                using (Interop.INGEMRControls comp = Interop.ComObjects.CreateNGEMRControls(UtilityFunctions.GetExecutableFolder()))
                    docData = comp.ExportDocument(cdb, m_GalraNoObject.PatientDocument.DocGuid);

                if (docData != null && docData.Length > 0) {
                    // The attachment buffer is replaced with the raw bytes of the exported stream.
                    MessageHeader.FileAttachment.FileBuffer = docData.ToArray();
                    m_GalraNoObject.Document.FileType = NDMD.DocumentTypes.Pdf;
                    (MessageHeader as NDM.GaldaRelExportMessage).Message = SerializationUtility.ToXml(m_GalraNoObject);
                    retVal = true;
                }
            }
            catch (Exception ex)
            {
                HandleException(ex, string.Format("EMR component conversion failed for provided document (docg_guid ='{0}'", m_GalraNoObject.PatientDocument.DocGuid));
            }

            return retVal;
        }

        /// <summary>
        /// Converts HighEdit-family attachments to RTF through temporary files in the executable
        /// folder. Any file type other than HighTextDocument32, Word2003, Rtf32 or Word2007 returns
        /// immediately. Each failure is handled inside this method, so the caller never sees an
        /// exception from it.
        /// </summary>
        private void ConnvertHighEditToRTF()
        {
            try
            {
                if (m_GalraNoObject.Document.FileType != NDMD.DocumentTypes.HighTextDocument32 &&
                    m_GalraNoObject.Document.FileType != NDMD.DocumentTypes.Word2003 &&
                    m_GalraNoObject.Document.FileType != NDMD.DocumentTypes.Rtf32 &&
                    m_GalraNoObject.Document.FileType != NDMD.DocumentTypes.Word2007) return;

                Logger.Info(Configuration.LogTargetName, "Attempting to convert document file");

                // The file names come from the message id. Path.Combine yields "<folder>\{0}.HED",
                // and string.Format then fills in the id, so an id of 42 gives "<folder>\42.HED"
                // and "<folder>\42.RTF".
                string tempFilename = string.Format(Path.Combine(UtilityFunctions.GetExecutableFolder(), "{0}.HED"), MessageHeader.Id);
                string rtfFilename = string.Format(Path.Combine(UtilityFunctions.GetExecutableFolder(), "{0}.RTF"), MessageHeader.Id);
                Logger.Info(Configuration.LogTargetName, tempFilename);
                Logger.Info(Configuration.LogTargetName, rtfFilename);


                // A failure to write the decompressed attachment is only logged. Conversion is
                // still attempted afterwards.
                try
                {
                    Logger.Info(Configuration.LogTargetName, "Decompressing Temp File");
                    File.WriteAllBytes(tempFilename, UtilityFunctions.DecompressByteArray(MessageHeader.FileAttachment.FileBuffer));
                    FileInfo tempFI = new FileInfo(tempFilename);
                    Logger.Info(Configuration.LogTargetName, "After Decompressing Temp File, File Size : " + tempFI.Length);
                }
                catch (Exception localEx)
                {
                    HandleException(localEx, "Failed to write temp file: " + tempFilename);
                }

                NgHeInit(0);
                Logger.Info(Configuration.LogTargetName, string.Format("Calling NgHeConvertHedToRtf with doc type: {0}", m_GalraNoObject.Document.FileType));
                
                // On success, the RTF output is compressed back into the attachment, the file type
                // becomes Rtf32, and the message XML is rewritten to match. On failure, the
                // attachment keeps its original bytes and type.
                if (NgHeConvertHedToRtf(tempFilename, rtfFilename))
                {
                    Logger.Info(Configuration.LogTargetName, "Loading Document into file attachment : " + rtfFilename);
                    
                    MessageHeader.FileAttachment.FileBuffer = UtilityFunctions.CompressFileToByteArray(rtfFilename);
                    
                    m_GalraNoObject.Document.FileType = NDMD.DocumentTypes.Rtf32;
                    (MessageHeader as NDM.GaldaRelExportMessage).Message = SerializationUtility.ToXml(m_GalraNoObject);
                }
             else
             {
                 Logger.Info(Configuration.LogTargetName, "NgHeConvertHedToRtf failed");
             }

                Logger.Info(Configuration.LogTargetName, "Done calling NgHeConvertHedToRtf");

                Logger.Info(Configuration.LogTargetName, "Deleting Temp Documents");
                // Both temp files are deleted whether or not conversion succeeded. File.Delete
                // does not throw for a file that does not exist, so a missing RTF output is
                // harmless here.
                try
                {
                    File.Delete(tempFilename);
                    File.Delete(rtfFilename);
                }
                catch (Exception lEx)
                {
                    Logger.Info(Configuration.LogTargetName, "Failed to delete temp documents");
                    HandleException(lEx, "Failed to delete temp documents");
                }
                Logger.Info(Configuration.LogTargetName, "After Deleting Temp Documents");
            }
            catch (System.Exception ex)
            {
                HandleException(ex, "ConnvertHighEditToRTF");
            }
        }

        /// <summary>
        /// Merges a multipage upload into a single PDF. The compressed attachment holds a
        /// binary-serialized List of byte arrays, with one entry per page. Every page is handed to
        /// the PDF converter proxy as a read-only stream, and the returned buffer becomes the
        /// attachment, with the file type switched to Pdf. Any exception is routed to
        /// ExceptionHandler with ShowGUI off, and the attachment is left as it was.
        /// </summary>
        private void ConvertImageToDoc()
        {
            try
            {
                // The comparison is case-insensitive through ToUpper, so "multipage" also
                // qualifies, while null or any other value skips the merge entirely.
                if ((MessageHeader.MessageParam7 == null) || (MessageHeader.MessageParam7.ToUpper() != "MULTIPAGE"))
                {
                    return;
                }

                if (MessageHeader.FileAttachment == null || MessageHeader.FileAttachment.FileBuffer == null)
                {
                    Logger.Error(Configuration.LogTargetName, "No attachments have been found for the message ...");
                    return;
                }

                //Get Array of bytes
                List<byte[]> documentArray = (List<byte[]>)SerializationUtility.FromBinary(UtilityFunctions.DecompressByteArray(MessageHeader.FileAttachment.FileBuffer));
                //Total number of pages/file recieived in FileBuffer
                int numPages = documentArray.Count;

                //prepare the arrays list for conversion
                MemoryStream[] ms = new MemoryStream[numPages];
                for (int i = 0; i < numPages; i++)
                {
                    // Passing false as the second argument makes each MemoryStream non-writable
                    // over that page's bytes.
                    ms[i] = new MemoryStream(documentArray[i], false);
                }

                //array for referencing the combined documents
                NDMD.DocumentTypes[] files = new NDMD.DocumentTypes[numPages];
                // Every page gets the same type, namely the transaction's current
                // Document.FileType. A three-page upload therefore yields three copies of that one
                // value.
                for (int i = 0; i < numPages; i++)
                {
                    files[i] = m_GalraNoObject.Document.FileType;
                }

                // If the converter proxy reports Enabled as false, the exception thrown here
                // reaches the catch below before the buffer or file type is touched.
                Interfaces.NGPDFConverterProxy p = new Interfaces.NGPDFConverterProxy(Configuration.LogDirectory + @"\ASPOSE.log");
                if (p.Enabled == false)
                    throw new Exception("Failed to initialize the PDF Converter.");

                byte[] buffer = p.ConvertImagesToPDFStream(ms, files);    

                for (int i = 0; i < numPages; i++)
                {
                    ms[i].Close();
                }

                // From here on, the attachment holds the converter's PDF buffer.
                MessageHeader.FileAttachment.FileBuffer = buffer;
                MessageHeader.FileAttachment.Folder = MessageHeader.FileAttachment.Folder;

                m_GalraNoObject.Document.FileType = NDMD.DocumentTypes.Pdf;

            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, Configuration.LogTargetName);
            }
        }


        /// <summary>
        /// Server step for PatientDocument. When an attachment is present, it saves an import
        /// message built from this header and then saves the attachment, both under
        /// m_ServiceUserAccount. PatientPortalAttachment documents get type PATDOCNC, and all other
        /// documents get PATDOCV2, the type registered by PatientDocumentV2 below. With no
        /// attachment, nothing is saved and the method returns true.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool procRes = true;
            try
            {
                if (MessageHeader.FileAttachment != null)
                {
                    NDM.GaldaRelImportMessage impMsg = new NDM.GaldaRelImportMessage(MessageHeader);
                    if (m_GalraNoObject.Document.FileType == NDMD.DocumentTypes.PatientPortalAttachment)
                    {
                        impMsg.Type = "PATDOCNC";
                    }
                    else
                    {
                        impMsg.Type = "PATDOCV2";
                    }
                    // IsDirty is set before each Save call on both the import message and the
                    // attachment.
                    impMsg.IsDirty = true;
                    impMsg.Save(cdb, m_ServiceUserAccount);
                    MessageHeader.FileAttachment.IsDirty = true;
                    MessageHeader.FileAttachment.Save(cdb, m_ServiceUserAccount);
                }
            }
            catch (System.Exception ex)
            {
                procRes = false;
                HandleException(ex, "ServerMessageSpecificProcessing");
            }
            return procRes;
        }
        /// <summary>
        /// Delegates to the base overload, passing the fixed arguments false and true.
        /// </summary>
        public override bool ProcessMessageServer()
        {
            return ProcessMessageServer(false, true);
        }

        #endregion
    }

    /// <summary>
    /// Server processor registered as PATDOCV2. It stores a patient document as PDF, converting it
    /// with an external process when needed, and notifies the patient by email.
    /// </summary>
    [NDMA.MessageProcessorClassCategoryAttribute(NDMA.MessageProcessorProductCategory.GaldaRel)]
    [NDMA.MessageProcessorClassAttribute("PATDOCV2", "A008110D-5C45-4753-A286-0C88DAD7526A", "Patient Document Upload (PDF)", "Document Export to GalraNo Patient Portal, conversion to PDF", true)]
    public sealed class PatientDocumentV2 : NDM.MessageProcessorBase<NDMD.GaldaRelPatientDocumentTransaction>
    {
        #region Constructors
        /// <summary>
        /// Same pass-through as PatientDocument, labelled "Document Upload - PDF".
        /// </summary>
        public PatientDocumentV2(
            ref NDM.iQueueProcessorConfig cfg,
            ref NDM.iGaldaRelMessage msg,
            bool isPartOfBulkMessage)
            : base(
            ref cfg,
            ref msg,
            isPartOfBulkMessage,
            "Document Upload - PDF")
        {
        }
        #endregion

        #region Overrides ProcessMessageServer
        /// <summary>
        /// Rebuilds m_GalraNoObject from the message XML. In this class it is the only assignment,
        /// and ServerMessageSpecificProcessing reads that object throughout.
        /// </summary>
        protected override bool ServerProcessFileAttachment()
        {
            bool procRes = true;
            try
            {
                string msgXml = MessageHeader.Message;
                
                m_GalraNoObject = (NDMD.GaldaRelPatientDocumentTransaction)SerializationUtility.FromXml(ref msgXml, typeof(NDMD.GaldaRelPatientDocumentTransaction));
                
            }
            catch (System.Exception ex)
            {
                HandleException(ex, "ServerProcessFileAttachment");
                procRes = false;
            }
            return procRes;
        }

        /// <summary>
        /// Decompresses the attachment to a temp file and converts it to PDF unless it already is
        /// PDF. The resulting bytes and size go onto Document, and then Document and
        /// PatientDocument are saved. A failed conversion still saves the original decompressed
        /// bytes, but it makes the result false and suppresses the email. Exceptions inside the try
        /// set m_LastErrorMessage and return false.
        /// </summary>
        protected override bool ServerMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool procRes = true;


            // A missing attachment is only logged as a warning here. The decompression inside the
            // try then throws, and the outer catch turns that into a false result.
            if (MessageHeader.FileAttachment == null)
            {
                Logger.Warning(Configuration.LogTargetName, string.Format("Missing Document Attachment for message id :  {0}, Practice id {1}, Patient {2}", MessageHeader.Id, MessageHeader.NXPracticeGUID, MessageHeader.NXPatientGUID));
            }
            // A fresh GUID per call keeps concurrent messages apart. For example, Document.Id 7
            // with TempFileName "scan.tif" gives the source "<temp>\<guid>_7_scan.tif" and the
            // output "<temp>\<guid>_7.pdf".
            string tempFolder = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() + "_" + m_GalraNoObject.Document.Id);
            string fullName = tempFolder + "_" + m_GalraNoObject.Document.TempFileName;
            string fullNamePdf = tempFolder + ".pdf";
            
            try
            {
                UtilityFunctions.DecompressByteArrayToFile(MessageHeader.FileAttachment.FileBuffer, fullName);

                if (Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace(Configuration.LogTargetName, m_GalraNoObject.ToString());
                }
                if (m_GalraNoObject.Document.FileType != NDMD.DocumentTypes.Pdf)
                {
                    Thread.Sleep(100);
                    Logger.Info(Configuration.LogTargetName, "Calling TryPDFConversion... ");
                    string outp = string.Empty, err = string.Empty;
                    // The enum name of Document.FileType is passed to the converter as its type
                    // argument.
                    if (!TryPDFConversion(fullNamePdf, fullName, m_GalraNoObject.Document.FileType.ToString(), out outp, out err))
                    {
                        // When conversion fails, the original decompressed bytes are kept as the
                        // document content, so the saves below still store something. Only procRes
                        // records the failure.
                        try
                        {
                            this.m_GalraNoObject.Document.FileData = UtilityFunctions.DecompressByteArray(MessageHeader.FileAttachment.FileBuffer);
                            this.m_GalraNoObject.Document.FileSize = this.m_GalraNoObject.Document.FileData.Length;
                        }
                        catch (Exception lEx)
                        {
                            Logger.Error(Configuration.LogTargetName, "Failed to extract document data from attachment...\r\n" + UtilityFunctions.RecursiveExceptionMessage(lEx));
                        }
                        Logger.Error(Configuration.LogTargetName, "Failed pdf conversion...\r\n" + outp + err);
                        procRes = false;
                    }
                    else
                    {
                        // The converter can report success without producing the PDF file. That
                        // case is handled like a failure, falling back to the original bytes.
                        if (File.Exists(fullNamePdf))
                        {
                            this.m_GalraNoObject.Document.FileData = File.ReadAllBytes(fullNamePdf);
                            this.m_GalraNoObject.Document.FileSize = this.m_GalraNoObject.Document.FileData.Length;
                            
                            this.m_GalraNoObject.Document.FileType = NDMD.DocumentTypes.Pdf;
                        }
                        else
                        {
                            try
                            {
                                this.m_GalraNoObject.Document.FileData = UtilityFunctions.DecompressByteArray(MessageHeader.FileAttachment.FileBuffer);
                                this.m_GalraNoObject.Document.FileSize = this.m_GalraNoObject.Document.FileData.Length;
                            }
                            catch (Exception lEx)
                            {
                                Logger.Error(Configuration.LogTargetName, "Failed to extract document data from attachment...\r\n" + UtilityFunctions.RecursiveExceptionMessage(lEx));
                            }
                            Logger.Error(Configuration.LogTargetName, "Temporary file " + fullNamePdf + " was not found after sucessfull conversion.\r\n" + outp + err);
                            procRes = false;
                        }
                    }
                        
                    // Both temp files are removed after either outcome. A deletion error is
                    // handled but does not change procRes.
                    try
                    {
                        if (File.Exists(fullName))
                        {
                            File.Delete(fullName);
                        }
                        if (File.Exists(fullNamePdf))
                        {
                            File.Delete(fullNamePdf);
                        }
                    }
                    catch (Exception ex)
                    {
                        HandleException(ex, "ServerMessageSpecificProcessing");
                    }
                }
               else
                {
                    // When the document is already a PDF, no converter runs. Only the decompressed
                    // source temp file is deleted, since no .pdf file was created.
                    Logger.Trace("Treating Document as a PDF document");
                    this.m_GalraNoObject.Document.FileData = UtilityFunctions.DecompressByteArray(MessageHeader.FileAttachment.FileBuffer);
                    this.m_GalraNoObject.Document.FileSize = this.m_GalraNoObject.Document.FileData.Length;
                    try
                    {
                        if (File.Exists(fullName))
                        {
                            File.Delete(fullName);
                        }
                    }
                    catch (Exception delEx)
                    {
                        HandleException(delEx, "ServerMessageSpecificProcessing");
                    }
                }

                // Blank names on either record are replaced with "Patient Portal Document" before
                // saving.
                if (string.IsNullOrEmpty(this.m_GalraNoObject.PatientDocument.Name))
                    this.m_GalraNoObject.PatientDocument.Name = "Patient Portal Document";

                if (string.IsNullOrEmpty(this.m_GalraNoObject.Document.Name))
                    this.m_GalraNoObject.Document.Name = "Patient Portal Document";
                Logger.Trace(Configuration.LogTargetName, "D");
                // These saves happen even when procRes is already false because of a conversion
                // failure.
                this.m_GalraNoObject.Document.Save(cdb, m_ServiceUserAccount);
                Logger.Trace(Configuration.LogTargetName, "E");



                this.m_GalraNoObject.PatientDocument.Save(cdb, m_ServiceUserAccount);
                Logger.Trace(Configuration.LogTargetName, "F");
                if (Logger.LevelSettings.LogTrace)
                {
                    Logger.Trace(Configuration.LogTargetName, "Finished Importing Patient Document ");
                }

                try
                {
                    // Email goes out only when every earlier step succeeded. The helper's return
                    // value is ignored, and any error it raises is handled here without changing
                    // procRes.
                    if (procRes)
                        SendPatientDocEmailNotification(cdb);
                }
                catch (System.Exception ex)
                {
                    HandleException(ex, "ServerMessageSpecificProcessing");
                }
            }
            catch (System.Exception ex)
            {
                HandleException(ex, "ServerMessageSpecificProcessing");
                // m_LastErrorMessage receives the message text of the exception's whole chain.
                m_LastErrorMessage = UtilityFunctions.RecursiveExceptionMessage(ex);
                procRes = false;
            }
            return procRes;
        }

        /// <summary>
        /// Sends the "new document" email unless DisableEmail is set in the server configuration.
        /// It uses the first practice for the document's NXPracticeId and a placeholder provider
        /// named "the medical staff ". When the NGWEB_ACCOUNT table exists, it prefers the
        /// patient's web person records and falls back to the legacy patient collection. Any
        /// exception is logged and returns false.
        /// </summary>
        private bool SendPatientDocEmailNotification(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool ret = true;

            try
            {
                if (!(this.Configuration as NDM.QueueProcessorConfigServer).DisableEmail)
                {
                    //nothing even close to this will work if it's missing a practice!
                    NDP.GaldaRelPracticesCollection prGroup = new NDP.GaldaRelPracticesCollection(cdb, m_GalraNoObject.PatientDocument.NXPracticeId);

                    NDP.GaldaRelProvider prov = new NDP.GaldaRelProvider();
                    prov.Name = "the medical staff ";

                    string subject = "New Document available at Patient Portal";

                    if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
                    {
                        GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Sending Email Notification using new methods");

                        NDG.NGWebPersonCollection prof = new NDG.NGWebPersonCollection(cdb, m_GalraNoObject.PatientDocument.NXPatientID, true);

                        // The web person path passes NXPracticeId as the practice argument along
                        // with the first person and the first address, or null when that person
                        // has no addresses.
                        if (prof.Count > 0)
                        {
                            //prof[0], addr if null then the email will be ignored (use first address)
                            base.SendEmail(NDP.GaldaRelPracticeWebTextItems.TextItem243_GeneralEmailTemplate, m_GalraNoObject.PatientDocument.NXPracticeId, subject, prof[0], prGroup[0], prov, prof[0].Addresses.Count > 0 ? prof[0].Addresses[0] : null);
                        }
                        else
                        {
                            GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Sending Email via legacy methods");

                            NDP.GaldaRelPatientCollection prof1 = new NDP.GaldaRelPatientCollection(cdb, m_GalraNoObject.PatientDocument.NXPatientID);

                            GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Practice Count :  " + prGroup.Count);
                            GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Profile Count : " + prof1.Count);
                            GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Practice Id " + m_GalraNoObject.PatientDocument.NXPracticeId);
                            GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Person Id " + m_GalraNoObject.PatientDocument.NXPatientID);

                            if (prof1.Count > 0)
                            {
                                // The legacy path sends only when a patient record was found, and
                                // it passes prGroup[0].Id rather than NXPracticeId.
                                base.SendEmail(NDP.GaldaRelPracticeWebTextItems.TextItem243_GeneralEmailTemplate, prGroup[0].Id, subject, prof1[0], prGroup[0], prov);
                            }

                        }

                    }
                    else
                    {
                        GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Sending Email via legacy methods");


                        NDP.GaldaRelPatientCollection prof = new NDP.GaldaRelPatientCollection(cdb, m_GalraNoObject.PatientDocument.NXPatientID); ;

                       
                        GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Practice Count :  " + prGroup.Count);
                        GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Profile Count : " + prof.Count);
                        GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Practice Id " + m_GalraNoObject.PatientDocument.NXPracticeId);
                        GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, "Person Id " + m_GalraNoObject.PatientDocument.NXPatientID);

                        // In this legacy branch, the first patient record is used without a count
                        // check. An empty collection throws here, and the catch below turns that
                        // into false.
                        base.SendEmail(NDP.GaldaRelPracticeWebTextItems.TextItem243_GeneralEmailTemplate, prGroup[0].Id, subject, prof[0], prGroup[0], prov);

                    }
                }

            }
            catch (System.Exception ex)
            {
                ret = false;
                HandleException(ex, "SendPatientDocEmailNotification");
            }
            return ret;
        }

        /// <summary>
        /// These buffers collect the converter's stdout and stderr through the event handlers
        /// below. TryPDFConversion replaces them with new buffers on each call.
        /// </summary>
        private StringBuilder standardOutput = new StringBuilder();
        private StringBuilder errorOutput = new StringBuilder();
        /// <summary>
        /// The line counters are never reset, so line numbering keeps increasing across calls on
        /// the same instance.
        /// </summary>
        private int numOutputLines = 0;
        private int numErrorLines = 0;
        
        /// <summary>
        /// Runs ASPOSEWrapper.exe from the executable folder to convert sourceFile to
        /// outputFilePath. The converter is given up to 60 seconds and killed if it is still
        /// running. Success means exit code 0. The out parameters return the captured stdout and
        /// stderr text, numbered by line.
        /// </summary>
        private bool TryPDFConversion(string outputFilePath, string sourceFile, string fileType, out string output, out string errors)
        {
            bool retVal = true;
            output = string.Empty;
            errors = string.Empty;
            standardOutput = new StringBuilder();
            errorOutput = new StringBuilder();
            Process prc = null;
            try
            {
                // This early return skips the assignments at the end, so errors stays "Source file
                // not present" and output stays empty.
                if (!File.Exists(sourceFile))
                {
                    errors = "Source file not present";
                    return false;
                }

                StringBuilder sb = new StringBuilder();
                // Example: output "C:\t\a.pdf", source "C:\t\a_x.doc" and type "Word2003" give the
                // arguments ` D  "C:\t\a.pdf" "C:\t\a_x.doc" "Word2003"`, with every path quoted
                // so spaces survive.
                sb.Append(" D  ");
                sb.AppendFormat("\"{0}\" ", outputFilePath);
                sb.AppendFormat("\"{0}\" ", sourceFile);
                sb.AppendFormat("\"{0}\"", fileType);

                ProcessStartInfo pi = new ProcessStartInfo();
                pi.FileName = Path.Combine(UtilityFunctions.GetExecutableFolder(), "ASPOSEWrapper.exe");
                pi.Arguments = sb.ToString();
                // Stream redirection requires UseShellExecute to be false.
                pi.UseShellExecute = false;
                pi.RedirectStandardError = true;
                pi.RedirectStandardOutput = true;
                
                prc = new Process();
                prc.StartInfo = pi;
                // The handlers are attached before Start, and asynchronous reading begins right
                // after it. This order keeps the pipes draining so a chatty converter cannot block
                // on a full buffer.
                prc.OutputDataReceived += prc_OutputDataReceived;
                prc.ErrorDataReceived += prc_ErrorDataReceived;

                prc.Start();
                prc.BeginOutputReadLine();
                prc.BeginErrorReadLine();

                Logger.Trace(Configuration.LogTargetName, "Aspose Process started: ");
                // log the init(!) process info
                StringBuilder procBuf = new StringBuilder();
                // Takes a snapshot of the process statistics right after start. The snapshot stays
                // empty if the process has already exited.
                GetProcessInfo(prc, ref procBuf);

                Logger.Trace(Configuration.LogTargetName, "AsposeWrapperProcess info: " + procBuf.ToString());

                prc.WaitForExit(60000);
                // Refresh updates the cached process state before HasExited is checked.
                prc.Refresh();
                
                if (!prc.HasExited)
                {
                    prc.Kill();
                }
                retVal = prc.ExitCode == 0;
                Logger.Trace(Configuration.LogTargetName, "Process started: " + prc.StartTime + "\r\nstopped: " + prc.ExitTime + " \r\nexited with the code = " + prc.ExitCode);
                Logger.Trace(Configuration.LogTargetName, "Standard Output: " + standardOutput.ToString());
                // The error text is logged at Error level only when the converter actually wrote
                // something to stderr.
                if (!string.IsNullOrEmpty(errorOutput.ToString()))
                    Logger.Error(Configuration.LogTargetName, "Error Output: " + errorOutput.ToString());
                Logger.Trace(Configuration.LogTargetName, "\r\n************************************\r\n");

                prc.Dispose();
            }
            catch (Exception ex)
            {
                // On any exception, the result is false and the exception goes to ExceptionHandler
                // with ShowGUI off.
                retVal = false;
                errors = UtilityFunctions.RecursiveExceptionMessage(ex);
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, Configuration.LogTargetName);
            }
            // Both out values come from the captured stream buffers, whatever the outcome.
            output = standardOutput.ToString();
            errors = errorOutput.ToString();
            return retVal;
        }

        /// <summary>
        /// Called on a background thread for each stderr line. A null line marks the end of the
        /// stream, so null and empty lines are skipped. For example, a third error line "bad input"
        /// appends a newline followed by "[3] - bad input".
        /// </summary>
        void prc_ErrorDataReceived(object sender, DataReceivedEventArgs e)
        {
            if (!string.IsNullOrEmpty(e.Data))
            {
                numErrorLines++;
                errorOutput.Append(Environment.NewLine + "[" + numErrorLines.ToString() + "] - " + e.Data); 
            }
        }

        /// <summary>
        /// Stdout counterpart of the error handler, with its own counter and the same "[n] - text"
        /// format.
        /// </summary>
        void prc_OutputDataReceived(object sender, DataReceivedEventArgs e)
        {
            if (!string.IsNullOrEmpty(e.Data))
            {
                numOutputLines++;
                standardOutput.Append(Environment.NewLine + "[" + numOutputLines.ToString() + "] - " + e.Data); 
            }
        }

        /// <summary>
        /// Appends memory, priority and CPU-time statistics to the caller's builder, but only while
        /// the process is running. The Responding status goes to the console instead of the
        /// builder.
        /// </summary>
        void GetProcessInfo(Process prc, ref StringBuilder strB)
        {
            if (!prc.HasExited)
            {
                prc.Refresh();

                strB.AppendLine();
                strB.AppendFormat("{0} -", prc.ToString());
                
                strB.AppendLine("-------------------------------------");
                strB.AppendFormat("  physical memory usage: {0}, ", prc.WorkingSet64);
                strB.AppendFormat("  base priority: {0}, ", prc.BasePriority);
                strB.AppendFormat("  priority class: {0}, ", prc.PriorityClass);
                strB.AppendFormat("  user processor time: {0}, ", prc.UserProcessorTime);
                strB.AppendFormat("  privileged processor time: {0}, ", prc.PrivilegedProcessorTime);
                strB.AppendFormat("  total processor time: {0}, ", prc.TotalProcessorTime);
                strB.AppendFormat("  PagedSystemMemorySize64: {0}, ", prc.PagedSystemMemorySize64);
                strB.AppendFormat("  PagedMemorySize64: {0}", prc.PagedMemorySize64);

                if (prc.Responding)
                    Console.WriteLine("Status = Running");
                else
                    Console.WriteLine("Status = Not Responding");


            }
        }
        /// <summary>
        /// Console-only variant that prints the same statistics, one per line, for a running
        /// process.
        /// </summary>
        static void GetProcessInfo(Process prc)
        {
            if (!prc.HasExited)
            {
                prc.Refresh();

                Console.WriteLine();
                Console.WriteLine("{0} -", prc.ToString());
                Console.WriteLine("-------------------------------------");
                Console.WriteLine("  physical memory usage: {0}", prc.WorkingSet64);
                Console.WriteLine("  base priority: {0}", prc.BasePriority);
                Console.WriteLine("  priority class: {0}", prc.PriorityClass);
                Console.WriteLine("  user processor time: {0}", prc.UserProcessorTime);
                Console.WriteLine("  privileged processor time: {0}", prc.PrivilegedProcessorTime);
                Console.WriteLine("  total processor time: {0}", prc.TotalProcessorTime);
                Console.WriteLine("  PagedSystemMemorySize64: {0}", prc.PagedSystemMemorySize64);
                Console.WriteLine("  PagedMemorySize64: {0}", prc.PagedMemorySize64);

                if (prc.Responding)
                    Console.WriteLine("Status = Running");
                else
                    Console.WriteLine("Status = Not Responding");


            }
        }
        #endregion
    }

}
