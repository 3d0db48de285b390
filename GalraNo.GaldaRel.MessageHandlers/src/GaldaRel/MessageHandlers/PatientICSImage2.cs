/*
 * Processes an uploaded image message in two phases. On the client, PreProcessClientMessage
 * rewrites the message XML so it carries the creator of the latest document action. On the server,
 * ServerMessageSpecificProcessing first runs ExtractImageFromBinary, which unpacks the attached
 * images to temp files, calls an external wrapper executable to merge them into one PDF, and
 * replaces the message attachments with that PDF. It then saves a document file record and a
 * patient document record, and sends an email notification when both saves succeed.
 * m_ContractObject and MessageHeader are shared state across all steps;
 * ServerProcessFileAttachment sets m_ContractObject, whose Id the conversion and save steps use
 * for temp file names and record ids.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;


namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
	[MessageProcessorClass("ICS_IMAGE2", "A008110D-5C45-4753-A286-0C88DAD7526A", "ICS Images2", "Patient ICS Images2", true)]
	public partial class PatientICSImage2 : QueuedMessageProcessorBase<ICSImage,ICSImageData>
	{
		#region CONSTRUCTOR 

		/// <summary>
		/// Passes "ICS Images" as the display name to the base and does no other setup.
		/// </summary>
		public PatientICSImage2(ref iQueueProcessorConfig cfg,ref QueuedMessage msg,bool isPartOfBulkMessage): base(ref cfg,ref msg,isPartOfBulkMessage,"ICS Images" )
		{
		}

		#endregion


		#region PROTECTED OVERRIDEN METHODS


		public override bool PreProcessClientMessage(ClientDatabaseConnection cdb)
		{
            string strMsg = MessageHeader.Message;
			// Deserialization sits outside the try, so malformed XML propagates to the caller
			// instead of being swallowed.
			m_ContractObject = (ICSImage)SerializationUtility.FromXml(ref strMsg,typeof(ICSImage));
            try
            {
                GaldaRelDocumentActionCollection actions = new GaldaRelDocumentActionCollection(cdb, m_ContractObject.DocumentId, m_ContractObject.PersonId);
                // Keeps only actions not created by "-50" and takes the newest. For example, with
                // actions by "12" at 10:00, "-50" at 11:00 and "7" at 09:00, the result is "12".
                // If no action qualifies, First throws and the empty catch leaves CreatedBy as it
                // was.
                GaldaRelDocumentAction action1 = (from x in actions where x.CreatedBy != "-50" orderby x.CreateTimeStamp descending select x).First();
                if (action1 != null)
                {
                    m_ContractObject.CreatedBy = action1.CreatedBy;
                }
            }
            catch
            {
            }
            // The contract is re-serialized into the header so the updated CreatedBy travels with
            // the message. When the lookup failed, the original values are written back.
            MessageHeader.Message = SerializationUtility.ToXml(m_ContractObject);

			// Always reports success; only a deserialization exception stops the message here.
			return true; 
		}


		/// <summary>
		/// This method determines document type based on file name extension
		/// </summary>
		/// <param name="attach">Attachment sent by the client </param>
		/// <returns>DocumentType</returns>
		private DocumentTypes ExtractDocType(MessageFileAttachment attach)
		{
			// Stays 0 when the name has no usable extension or the extension is not in the list
			// below.
			DocumentTypes iImageType=0;

			try
			{
				//Extracting the file name from the attachment name
				string fileName = attach.Name;
				// The thrown exception is caught below, logged, and the method returns 0.
				if(string.IsNullOrEmpty(fileName))
					throw new Exception("Unable to extact image type.\r\nEmpty file attacment name.\r\nFile name was expected.");

				//If the name contains a dot extract the extension
				int pos = fileName.LastIndexOf(".");
				// pos > 0 excludes a name that only starts with a dot, such as ".bmp", which
				// yields no type.
				if(pos > 0)
				{
					// Takes the text after the last dot, upper-cased so matching ignores case. For
					// example, "scan.Jpeg" gives pos 4, then "JPEG", then DocumentTypes.JPEG.
					string extension = fileName.Substring(pos+1,fileName.Length-pos-1).ToUpper().Trim();
					switch(extension)
					{
						case "BMP":
							iImageType = DocumentTypes.BMP;
							break;
						case "GIF":
							iImageType = DocumentTypes.GIF;
							break;
						case "JPG":
						case "JPEG":
							iImageType = DocumentTypes.JPEG;
							break;
                        case "TIF":
                        case "TIFF":
							iImageType = DocumentTypes.TIFF;
							break;
                        case "PDF":
                            iImageType = DocumentTypes.PDF;
                            break;
					}
				}
			}
			catch(Exception ex)
			{
				// Suppresses any UI so the exception is only logged to the configured target.
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex,Configuration.LogTargetName);
			}
			return iImageType;
		}

		/// <summary>
		/// Only deserializes the contract from the header XML; the attachment bytes are not touched
		/// here. It returns false after logging if deserialization fails.
		/// </summary>
		protected override bool ServerProcessFileAttachment()
		{
			bool bRetCode = true;
			try
			{
                string strMsg = MessageHeader.Message;
                m_ContractObject = (ICSImage)SerializationUtility.FromXml(ref strMsg, typeof(ICSImage));
            }
			catch(Exception ex)
			{
				HandleException(ex,"ServerProcessFileAttachment");
				bRetCode = false;
			}
			return bRetCode;
		}


		protected override void ServerMessageSpecificProcessing()
		{
            // A conversion failure throws outside the try, so it reaches the caller rather than
            // HandleException, and nothing is saved.
            if (!ExtractImageFromBinary())
            {
                throw new Exception("Failed process ICS Image: message id=" + MessageHeader.Id);
            }
			try
			{
				base.ServerMessageSpecificProcessing();
				using(ClientDatabaseConnection cdb  = new ClientDatabaseConnection(Configuration.DSNEntry,Configuration.DSNEntry.IsPortalServerDB,Configuration.LogTargetName))
				{
					// Records are saved and the email is sent only when both the practice and the
					// person exist; otherwise the method ends without saving and without logging.
					GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb,m_ContractObject.NXPracticeId);
					if(practices.Count > 0 )
					{
						NGWebPersonCollection persons = new NGWebPersonCollection(cdb,m_ContractObject.PersonId,true);
						if(persons.Count > 0 )
						{
							// The email is sent only when both the document file and the patient
							// document saved successfully.
							if(GenerateDocumentMessage(cdb,ref practices,ref persons))
								SendPatientDocEmailNotification(cdb);
						}

					}
				}

            }
			catch(Exception ex)
			{
				HandleException(ex,"Failed to Process Notification");
			}
		}


		#endregion



        #region Message Process	
		/// <summary>
		/// This method generates the document file and the patient document
		/// </summary>
        private bool GenerateDocumentMessage(ClientDatabaseConnection cdb, ref GaldaRelPracticesCollection Practices, ref NGWebPersonCollection persons)
		{
            bool bretcode = false;

            // A null attachment list is only logged here. The access to Attachments[0] below then
            // throws, which is caught, and the method returns false.
            if (MessageHeader.Attachments == null)
            {
                GalraNo.Core.Logging.Logger.Warning(Configuration.LogTargetName,
                    string.Format("Missing Document Attachment for message id :  {0}, Practice id {1}, ", MessageHeader.Id, MessageHeader.NxPracticeId));
                
            }
            // A temp path under the contract Id, removed in the clean-up step if it exists.
            string TempImageFile = Path.Combine(Path.GetTempPath(), m_ContractObject.Id + ".rtf");
                    

		    
            try
            {
                // The guard avoids building the contract's string form when trace logging is off.
                if (Logger.LevelSettings.LogTrace)
                    Logger.Trace(Configuration.LogTargetName, m_ContractObject.ToString());

                #region NextDocument File 
                /*
* Notes : The document holds the DocumentFile object
*/
               GaldaRelDocumentFile GaldaRelDocumentRecord = new GaldaRelDocumentFile();
                // Id and DocGuid both take the contract Id, and the patient document below uses
                // the same value, which links the two records.
                GaldaRelDocumentRecord.Id  = m_ContractObject.Id;
                GaldaRelDocumentRecord.DocGuid = m_ContractObject.Id;

                // The type is fixed to PDF because ExtractImageFromBinary has already replaced the
                // attachments with the converted PDF.
                GaldaRelDocumentRecord.FileType = DocumentTypes.PDF;
                GaldaRelDocumentRecord.FileData = MessageHeader.Attachments[0].FileBuffer;
                GaldaRelDocumentRecord.FileSize = GaldaRelDocumentRecord.FileData.Length;
                GaldaRelDocumentRecord.Name = m_ContractObject.Description; 
                // The client-side document id is kept as the external reference.
                GaldaRelDocumentRecord.ExternalId = m_ContractObject.DocumentId;
                bretcode = GaldaRelDocumentRecord.Save(cdb, new ServiceUserAccount());
               #endregion


                #region PatientDocument 

                /*
			 *  Notes ; The Patient Document Holds the DocumentFolder information
			 */

                GaldaRelPatientDocument d = new GaldaRelPatientDocument();
               d.DocGuid = m_ContractObject.Id;
                d.Id = m_ContractObject.Id;
                d.Comments = m_ContractObject.Comments; 

                // DateTime.MinValue is treated as "no timestamp sent", so the upload time falls
                // back to the current UTC time.
                if (m_ContractObject.CreateTimeStamp != DateTime.MinValue)
                {
                    d.DateUploaded = m_ContractObject.CreateTimeStamp;  
                }
                else
                {
                    d.DateUploaded = DateTime.UtcNow; 
                }

                d.NXPracticeId = m_ContractObject.NXPracticeId;
                d.NXPatientID = m_ContractObject.PersonId;
                // The && short-circuits, so if the file record failed to save, the patient
                // document is not saved at all.
                bretcode = bretcode && d.Save(cdb, new ServiceUserAccount());
                #endregion

               
                #region Clean Up
                Logger.Trace(Configuration.LogTargetName, "F"); 

                // A failure to delete the temp file is reported but does not change the result.
                try
                {
                    if (File.Exists(TempImageFile))
                        File.Delete(TempImageFile);
                }
                catch (Exception ex1)
                {
                    HandleException(ex1, "ServerMessageSpecificProcessing");
                }
                #endregion
            }
            catch (Exception ex)
            {
                // Any exception makes the result false, which also suppresses the email in the
                // caller.
                bretcode = false;
                HandleException(ex, "ServerMessageSpecificProcessing");
            }
            return bretcode;
		}


		private bool SendPatientDocEmailNotification(ClientDatabaseConnection cdb)
		{
			bool bretcode = true;

            try
            {
                // When email is disabled in the server configuration, nothing is sent and the
                // method returns true.
                if (!((QueueProcessorConfigServer)Configuration).DisableEmail)
                {
                    GaldaRelPracticesCollection Practices = new GaldaRelPracticesCollection(cdb, m_ContractObject.NXPracticeId);
                    // A provider object with a generic display name is created only to fill the
                    // notification template, alongside the person and practice.
                    GaldaRelProvider provider = new GaldaRelProvider();
                    provider.Name = "the medical staff ";
                    string subject = string.Format("New Document available at GalraNo Patient Portal");
                    
                    // Whether the NGWEB_ACCOUNT table exists selects the account-based path;
                    // without it, the legacy patient-profile path is used.
                    if ( cdb.DoesTableExist("NGWEB_ACCOUNT"))
                    {
                        Logger.Trace(Configuration.LogTargetName, "Sending Email Notification using new methods"); 
                        GalraNo.GaldaRel.Guardian.NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_ContractObject.PersonId, true);
                        if (persons.Count != 0)
                        {
                            // Passes the person, the first practice, the provider, and the
                            // person's first address, or null when the person has no address.
                            this.SendEmail(GaldaRelPracticeWebTextItems.LetterDocumentNotification, m_ContractObject.NXPracticeId, subject, 
                                    new NGWebObject[] { persons[0], Practices[0], provider, persons[0].Addresses.Count > 0 ? persons[0].Addresses[0] : null  });
                                                
                        }
                        else
                        {
                            // With the account table present but no person found, it falls back to
                            // the legacy profile lookup and sends only if a profile exists.
                            Logger.Trace(Configuration.LogTargetName, "Sending Email via legacy methods"); 
                            // legacy email 
                            GalraNo.GaldaRel.Practice.GaldaRelPatientCollection Profiles = new GalraNo.GaldaRel.Practice.GaldaRelPatientCollection(cdb, m_ContractObject.NXPracticeId);
                            Logger.Trace(Configuration.LogTargetName, "Practice Count :  " + Practices.Count.ToString());
                            Logger.Trace(Configuration.LogTargetName, "Profile Count : " + Profiles.Count.ToString());
                            Logger.Trace(Configuration.LogTargetName, "Practice Id " + m_ContractObject.NXPracticeId);
                            Logger.Trace(Configuration.LogTargetName, "Person Id " + m_ContractObject.PersonId);

                            if (Profiles.Count > 0)
                            {
                                this.SendEmail(GaldaRelPracticeWebTextItems.LetterDocumentNotification, Practices[0].Id, subject, new NGWebObject[] { Profiles[0], Practices[0], provider });
                            }
                        }
 
                    }
                    else
                    {
                        // The legacy path is used whenever the account table is missing.
                        Logger.Trace(Configuration.LogTargetName, "Sending Email via legacy methods"); 
                        // legacy email 
                        GalraNo.GaldaRel.Practice.GaldaRelPatientCollection Profiles = new GalraNo.GaldaRel.Practice.GaldaRelPatientCollection(cdb, m_ContractObject.NXPracticeId);
                        Logger.Trace(Configuration.LogTargetName, "Practice Count :  " + Practices.Count.ToString());
                        Logger.Trace(Configuration.LogTargetName, "Profile Count : " + Profiles.Count.ToString());
                        Logger.Trace(Configuration.LogTargetName, "Practice Id " + m_ContractObject.NXPracticeId);
                        Logger.Trace(Configuration.LogTargetName, "Person Id " + m_ContractObject.PersonId);
                        this.SendEmail(GaldaRelPracticeWebTextItems.LetterDocumentNotification, Practices[0].Id, subject, new NGWebObject[] { Profiles[0], Practices[0], provider });

                    }
                    
                }
            }
            catch (Exception ex)
            {
                bretcode = false;
                HandleException(ex, "SendPatientDocEmailNotification");
            }
			return bretcode;
		}

		/// <summary>
		/// This method converts the image from the binary provided by the web API into a PDF. 
		/// </summary>
		/// <returns></returns>
		private bool ExtractImageFromBinary()
		{
            try
            {
                //Extracting the attachment from the message
                if (MessageHeader.Attachments == null || MessageHeader.Attachments.Length == 0) // No attachments - return
                {
                    Logger.Error(Configuration.LogTargetName, "No attachments have been found for the message ...");
                    return false;
                }

                //Check if the executable exists
                if (!File.Exists(Path.Combine(UtilityFunctions.GetExecutableFolder(), "ASPOSEWrapper.exe")))
                {
                    Logger.Error(Configuration.LogTargetName, "Required executable ASPOSEWrapper.exe was not found in the service executable folder.");
                    return false;
                }

                //Get bynary stream from attachment 
                MessageFileAttachment[] msgAttachments = (MessageFileAttachment[])SerializationUtility.FromBinary(MessageHeader.Attachments[0].FileBuffer);


                //Create the image streams
                int numFiles = msgAttachments.Length;
                MemoryStream[] imageStrms = new MemoryStream[numFiles];
                DocumentTypes[] imageFileTyps = new DocumentTypes[numFiles];
                for (int i = 0; i < msgAttachments.Length; i++)
                {
                    // Read-only memory streams over each image buffer; they are closed after the
                    // temp files are cleaned up.
                    imageStrms[i] = new MemoryStream(msgAttachments[i].FileBuffer, false);
                    imageFileTyps[i] = DocumentTypes.BMP;
                }



                // Temp names derive from the contract Id. For example, Id "abc" with two images
                // gives "abc_0.tmp" and "abc_1.tmp" as inputs and "abc.pdf" as output in the temp
                // folder.
                string TempFilespec = Path.Combine(Path.GetTempPath(), m_ContractObject.Id);

                //Creating temp file and serializing the image 
                string tmpimgFilespec = TempFilespec + ".pdf";
                string[] srcFilespecs = new string[numFiles];
                for (int i = 0; i < numFiles; i++)
                {
                    srcFilespecs[i] = TempFilespec + "_" + i.ToString() + ".tmp";
                    File.WriteAllBytes(srcFilespecs[i], imageStrms[i].ToArray());
                }
                //Need to give some time for file to be processed ...
                Thread.Sleep(1000);

                // Adding PDF conversion code
                string errors, procOutput;
                byte[] pdfdata = null;
                Logger.Info(Configuration.LogTargetName, "Calling TryPDFConversion with bmp settings...");
                // Tries a conversion with the bmp setting first and falls back to jpg. Both
                // attempts write the same output path.
                if (!TryPDFConversion(tmpimgFilespec, srcFilespecs, "bmp", out procOutput, out errors))
                {
                    Logger.Error(Configuration.LogTargetName, "Failed pdf conversion with BMP type, trying JPG...\r\n" + procOutput + errors);
                    Logger.Info(Configuration.LogTargetName, "Calling TryPDFConversion with bmp settings...");
                    if (!TryPDFConversion(tmpimgFilespec, srcFilespecs, "jpg", out procOutput, out errors))
                    {
                        Logger.Error(Configuration.LogTargetName, "Failed pdf conversion with JPG type" + procOutput + errors);
                    }
                    else
                    {
                        // got this far - return pdf 
                        if (File.Exists(tmpimgFilespec))
                        {
                            // The PDF is read only if the file exists; otherwise pdfdata stays
                            // null and the method returns false.
                            pdfdata = File.ReadAllBytes(tmpimgFilespec);
                        }
                    }

                }
                else
                {
                    // got this far - return pdf 
                    if (File.Exists(tmpimgFilespec))
                    {
                        pdfdata = File.ReadAllBytes(tmpimgFilespec);
                    }

                }

                // The output and every source temp file are deleted whatever the conversion
                // result; delete errors are ignored.
                try
                {
                    if (File.Exists(tmpimgFilespec))
                    {
                        File.Delete(tmpimgFilespec);
                    }
                    foreach (string str in srcFilespecs)
                    {
                        if (File.Exists(str))
                            File.Delete(str);
                    }

                }
                catch { }




                // Closes the image streams opened above.
                for (int i = 0; i < numFiles; i++)
                {
                    imageStrms[i].Close();
                    imageStrms[i].Dispose();
                }
                if (pdfdata == null)
                    return false;
                // All original attachments are replaced by a single PDF attachment that keeps the
                // first attachment's Folder. GenerateDocumentMessage later reads this attachment
                // at index 0.
                MessageFileAttachment attach = new MessageFileAttachment();
                attach.FileBuffer = pdfdata;
                attach.Folder = MessageHeader.Attachments[0].Folder;
                MessageHeader.Attachments = new MessageFileAttachment[] { attach };

            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, Configuration.LogTargetName);
                return false;
            }
			return true;

		}

        /// <summary>
        /// Runs the wrapper with the arguments ` I  "out.pdf" "src_0.tmp" ... "bmp"`, that is, the
        /// output path, each source quoted, then the image type. It waits up to 30 seconds and
        /// succeeds only when the process exit code is 0.
        /// </summary>
        private bool TryPDFConversion(string outputFilePath, string[] sourceFiles, string imageType, out string output, out string errors)
		{
			bool bretcode = true;
            output = string.Empty;
            errors = string.Empty;
            // The builders are recreated on each call so the output of one attempt does not mix
            // into the next; the event handlers append to them.
            standardOutput = new StringBuilder();
            errorOutput = new StringBuilder();
            Process prc = null;
			try
			{

                StringBuilder sb = new StringBuilder();
                sb.Append(" I  ");

                sb.AppendFormat("\"{0}\" ", outputFilePath);
                for (int i = 0; i < sourceFiles.Length; i++)
                {
                    sb.AppendFormat("\"{0}\" ", sourceFiles[i]);
                }

                sb.AppendFormat("\"{0}\"", imageType);

                ProcessStartInfo psi2 = new ProcessStartInfo();
                psi2.FileName = Path.Combine(UtilityFunctions.GetExecutableFolder(), "ASPOSEWrapper.exe");
                psi2.Arguments = sb.ToString();
                // Shell execution must be off for the standard output and error redirection to
                // work.
                psi2.UseShellExecute = false;
                psi2.RedirectStandardError = true;
                psi2.RedirectStandardOutput = true;




                prc = new Process();
                prc.StartInfo = psi2;
                prc.OutputDataReceived += new DataReceivedEventHandler(prc_OutputDataReceived);
                prc.ErrorDataReceived += new DataReceivedEventHandler(prc_ErrorDataReceived);
				prc.Start();
                // Asynchronous reading starts after Start and drives prc_OutputDataReceived and
                // prc_ErrorDataReceived as lines arrive.
                prc.BeginOutputReadLine();
                prc.BeginErrorReadLine();
				Console.WriteLine("Process started: ");
                GetProcessInfo(prc);
                    
                
				// Waits at most 30,000 ms (30 seconds); a process still running after that is
				// killed below.
				prc.WaitForExit(1000 * 30);
				prc.Refresh();
                // Inforce kill if process did not stop
                if (!prc.HasExited)
				{
					prc.Kill();
				}
                // Check result 
				bretcode = prc.ExitCode == 0;

                Console.WriteLine("Process started: " + prc.StartTime.ToString() + "\r\nstopped: " + prc.ExitTime.ToString() + " \r\nexited with the code = " + prc.ExitCode.ToString());
                Console.WriteLine(standardOutput.ToString());
                Console.WriteLine(errorOutput.ToString());
                Console.WriteLine("\r\n************************************\r\n");

                prc.Dispose(); 

			}
			catch(Exception ex)
			{
				//Set flag to avoid popup notification to the user 
				ExceptionHandler.ShowGUI = false;
				ExceptionHandler.HandleException(ex,Configuration.LogTargetName);
				bretcode = false;
			}
            // Captured output is returned even on failure, so the caller can log it with the
            // error.
            output = standardOutput.ToString();
            errors = errorOutput.ToString();
			return bretcode;
		}

      

        //* Event handler for process standered error redirect
        private void prc_ErrorDataReceived(object sender, DataReceivedEventArgs e)
        {
            // Null or empty data is skipped; a null arrives when the stream closes. Each kept line
            // is numbered, as in "[1] - message".
            if (!string.IsNullOrEmpty(e.Data))
            {
                numErrorLines++;
                errorOutput.Append(Environment.NewLine + "[" + numErrorLines.ToString() + "] - " + e.Data);
            }
        }

        private void prc_OutputDataReceived(object sender, DataReceivedEventArgs e)
        {
            // Same numbering scheme as the error handler, kept in a separate counter and builder
            // for standard output.
            if (!string.IsNullOrEmpty(e.Data))
            {
                numOutputLines++;
                standardOutput.Append(Environment.NewLine + "[" + numOutputLines.ToString() + "] - " + e.Data);
            }
        }





      

        /// <summary>
        /// Writes a memory, priority and CPU snapshot to the console, but only while the process is
        /// still running. Refresh updates the cached values first.
        /// </summary>
        private static void GetProcessInfo(Process prc)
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
                {
                    Console.WriteLine("Status = Running");
                }
                else
                {
                    Console.WriteLine("Status = Not Responding");
                }
            }
        }


	

		#endregion




    }


}
