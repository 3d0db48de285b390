using System;
using System.Collections.Generic;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Interfaces;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
	#region GaldaRel IMH Processors
	
	/// <summary>
	/// This Client Message handles importing an XML HL7 CDA Clinical document to the client provider record.
	/// Importing a patient return to the correct device will save a copy of the CDA message in the client's MRA data directory.
	/// </summary>
	[MessageProcessorClass("IMH_CMPLD", "A008110D-5C45-4753-A286-0C88DAD7526A", "Import Completed IMH Document", "Completed IMH Questionaire Document", true)]
	[MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
	public sealed class IMHReturnCompletedDocument : MessageProcessorBase<NGWebQuestionnaireState>
	{
		/// <summary>
		/// IMHReturnCompletedDocument Constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public IMHReturnCompletedDocument(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage): base(ref cfg, ref msg, isPartOfBulkMessage,"IMH Completed Questionnaire Document")
		{
		}
		/// <summary>
		/// Returning true without doing anything tells the base class the attachment needs no
		/// separate handling on the client. The attachment is consumed later inside
		/// ClientMessageSpecificProcessing.
		/// </summary>
		protected override bool  ClientProcessFileAttachment()
		{
			return true;
		}
		/// <summary>
		/// Executed on the client ( MRA Server / or Off Line Client ) when it is time to opoular the client specicific
		/// memebers of the inheriting message processor class.
		/// </summary>
		/// <param name="cdb">Already created Client Database Connection</param>
		/// <returns>True for success, False for failure.</returns>
		protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool retVal = true;
			bool prevLogTrace = Logger.LevelSettings.LogTrace;
			bool prevLogSql = Logger.LevelSettings.LogSQL;

			try
			{
				
				// Databases whose version starts with "5.4" take the legacy path, which writes a
				// .cda file to a configured folder. All others import through the Rosetta agent.
				if (cdb.Version.VersionNumber.StartsWith("5.4"))
				{
					return ClientMessageSpecificProcessingLegacy(cdb);
				}
				else
				{

                    string messageFieldData = MessageHeader.Message;
                    Logger.Trace(Configuration.LogTargetName, "Message Field Data : " + messageFieldData);
					// The message body is the serialized questionnaire state. It supplies the
					// patient, practice, provider and complaint used by every later step.
					m_GalraNoObject = (NGWebQuestionnaireState)SerializationUtility.FromXml(ref messageFieldData, typeof(GalraNo.GaldaRel.InstantMedicalHistory.NGWebQuestionnaireState));

                    // Auditing is best effort: any failure here, including an empty practice
                    // collection, is swallowed so that the import still runs.
                    try
                    {
                        GaldaRelPatient p = new GaldaRelPatient(cdb, m_GalraNoObject.NXPatientID);

                        string complainingPerson = string.Empty;
                        if (p != null)
                        {
                            complainingPerson = string.Format("{0}, {1}", p.LastName, p.FirstName);
                        }

                        GaldaRelPracticesCollection pracCol = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeID, false);
                        Auditing.Audit auditLog = Auditing.Audit.GetInstance();
                        auditLog.SetContext(pracCol[0].EnterpriseId, pracCol[0].PracticeId, cdb.DataSourceName, 
                            cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                        auditLog.IMHFormCompleted(m_GalraNoObject.Id, m_GalraNoObject.NXPatientID, complainingPerson);
                        

                    }
                    catch
                    {
                    }

                    //Force a turn on of Log Trace and Log SQL
                    Logger.LevelSettings.LogTrace = true;
                    // These flags are set process-wide on Logger; they are set back to their
                    // earlier values at the end of this method.
                    Logger.LevelSettings.LogSQL = true;
				
					// With no attachment there is nothing to import, so the throw below sends
					// control to the catch and the method returns false.
					if (this.MessageHeader.FileAttachment != null)
					{
                        EmrPersonCollection emrPersonCol = new EmrPersonCollection(cdb, m_GalraNoObject.NXPatientID);

                        GaldaRelPracticesCollection practs = new GaldaRelPracticesCollection(cdb,m_GalraNoObject.NXPracticeID, false);
						
						//Decompress the file and read in the data
						messageFieldData = MessageHeader.FileAttachment.DecompressedFileData();

                        Logger.Trace(Configuration.LogTargetName, "Message Field Data : " + messageFieldData);
						//You know what, someone did some gymnastics and exposed the guid of the patient in the output format
						//so lets replace that junk
                        Logger.Trace(Configuration.LogTargetName, "Replacing Person ID with Person Number : " + emrPersonCol[0].Id + ", '" + emrPersonCol[0].PersonNumber + "'");
                        // The patient GUID is replaced in lower case, upper case and the
                        // ReplaceGuidChars form, because the document may carry any of these
                        // spellings. All three must be replaced before import or the record number
                        // will not match.
                        messageFieldData = messageFieldData.Replace(emrPersonCol[0].Id, emrPersonCol[0].PersonNumber);
                        Logger.Trace(Configuration.LogTargetName, "Replacing Person ID with Person Number : " + emrPersonCol[0].Id.ToUpper() + ", '" + emrPersonCol[0].PersonNumber + "'");
						messageFieldData = messageFieldData.Replace(emrPersonCol[0].Id.ToUpper(), emrPersonCol[0].PersonNumber);
						messageFieldData = messageFieldData.Replace(UtilityFunctions.ReplaceGuidChars(emrPersonCol[0].Id.ToUpper()), emrPersonCol[0].PersonNumber);

						//The other thing is the form title.
                        Logger.Trace(Configuration.LogTargetName, "Replacing IMH Form Name: |Questionnaire|, '" + m_GalraNoObject.Complaint + "'");
                        // The generic title "|Questionnaire|" becomes, for example, "|IMH - Back
                        // Pain|" when Complaint is "Back Pain".
                        messageFieldData = messageFieldData.Replace("|Questionnaire|", "|IMH - " + m_GalraNoObject.Complaint + "|");

                        Logger.Trace(Configuration.LogTargetName, "Post Replace Message Field Data : " + messageFieldData);

                        // With no provider on the form, the "NO PROVIDER" placeholder is filled
                        // with the practice's first provider. If the practice has none, the
                        // placeholder is left in the document.
                        if (string.IsNullOrEmpty(m_GalraNoObject.ProviderId))
                        {
                            Logger.Trace(Configuration.LogTargetName, "Replacing the NO PROVIDER TAG with the first provider ");
                            GaldaRelProvidersCollection pcol = new GaldaRelProvidersCollection(cdb, m_GalraNoObject.PracticeID);
                            if (pcol.Count > 0)
                            {
                                Logger.Trace(Configuration.LogTargetName, "Replacing the NO PROVIDER TAG with the first provider : " + pcol[0].Id);
                                messageFieldData = messageFieldData.Replace("NO PROVIDER", pcol[0].Id);
                            }
                        }
                        else
                        {
                            // The ReplaceGuidChars form of the provider id is turned back into the
                            // standard Guid string. new Guid throws FormatException if ProviderId
                            // is not a valid GUID, which fails the whole message.
                            messageFieldData = messageFieldData.Replace(UtilityFunctions.ReplaceGuidChars(m_GalraNoObject.ProviderId), new Guid(m_GalraNoObject.ProviderId).ToString());
                        }


                        // Without a parent processor, a standalone Rosetta proxy is built to do
                        // the import.
                        if (base.ParentProcessor == null)
                        {
                            Logger.Trace(Configuration.LogTargetName, "Null Parent Processor Refernce");
                            NGRosettaProxy rosetta = new NGRosettaProxy(Configuration, base.ParentProcessor, UtilityFunctions.GetExecutableFolder(), null);
                            rosetta.RunIMHDocumentImport(practs[0].EnterpriseId, practs[0].PracticeId, messageFieldData);
                        }
                        else
                        {
                            Logger.Trace(Configuration.LogTargetName, "Before IMH Import");
                            base.ParentProcessor.RosettaAgents.RunIMHDocumentImport(practs[0].EnterpriseId, practs[0].PracticeId, messageFieldData);
                        }
                       
                        Logger.Trace(Configuration.LogTargetName, "Saving the record");
                        // The state is saved only after the import call returns. A failed import
                        // therefore leaves the questionnaire unsaved and the message fails.
                        m_GalraNoObject.Save(cdb, m_ServiceUserAccount);

                        Logger.Trace(Configuration.LogTargetName, "Sending the task");
                        // The task goes to the users linked to the form's ProviderId. When
                        // ProviderId was empty and the first provider was filled in above, that
                        // provider is not used for recipients.
                        SendTaskNotification(cdb, emrPersonCol[0], practs[0]);
					}
					else
					{
						throw new Exception("Zero Length IMH Data Form!");
					}


				}
				// The base processing runs only after the import and the task succeed. The 5.4
				// path returns earlier and runs its own base call.
				retVal = base.ClientMessageSpecificProcessing(cdb);

			}
			catch (Exception ex)
			{
				HandleException(ex, "ClientMessageSpecificProcessin");
				retVal = false;
			}

			Logger.LevelSettings.LogTrace = prevLogTrace;
			Logger.LevelSettings.LogSQL = prevLogSql;
			return retVal;
		}

		/// <summary>
		/// Executed on the client ( MRA Server / or Off Line Client ) when it is time to opoular the client specicific
		/// memebers of the inheriting message processor class.
		/// </summary>
		/// <param name="cdb">Already created Client Database Connection</param>
		/// <returns>True for success, False for failure.</returns>
		private bool ClientMessageSpecificProcessingLegacy(ClientDatabaseConnection cdb)
		{
			bool retVal = true;

			try
			{
				//Configuration Option is the configured location of the practices onlines forms.
				ConfigurationOptionCollection coptions =
				new ConfigurationOptionCollection(cdb, "Rosetta Interface Engine", "GaldaRel_IMH_Document", "Input");
				string messageFieldData = string.Empty;

                messageFieldData = MessageHeader.Message;

                Logger.Trace(Configuration.LogTargetName, "Message Field Data : " + messageFieldData);

                m_GalraNoObject = (NGWebQuestionnaireState)SerializationUtility.FromXml(ref messageFieldData, typeof(GalraNo.GaldaRel.InstantMedicalHistory.NGWebQuestionnaireState));

                // Without the GaldaRel_IMH_Document Input option, the attachment is moved to the
                // Processing folder and the state is saved. Nothing is written to disk and no task
                // is sent.
                if (coptions.Count == 0)
				{
					//If this configuration option is not present we immediately bump the file system to the top
					this.MessageHeader.FileAttachment.Folder = GalraNo.GaldaRel.Messages.VirtualDirectories.Processing;
					this.MessageHeader.FileAttachment.Save(cdb, this.m_ServiceUserAccount);
                    m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
                    return true;
				}

				string outputDir = coptions[0].Value;

				
				if (this.MessageHeader.FileAttachment != null)
				{
                    EmrPersonCollection emrPersonCol = new EmrPersonCollection(cdb, m_GalraNoObject.NXPatientID);
                    GaldaRelPracticesCollection practs = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeID, false);
					
					//Decompress the file and read in the data
					messageFieldData = MessageHeader.FileAttachment.DecompressedFileData();

                    Logger.Trace(Configuration.LogTargetName, "Message Field Data : " + messageFieldData);
					//You know what, someone did some gymnastics and exposed the guid of the patient in the output format
					//so lets replace that junk
                    messageFieldData = messageFieldData.Replace(emrPersonCol[0].Id, emrPersonCol[0].PersonNumber);
                    messageFieldData = messageFieldData.Replace(emrPersonCol[0].Id.ToUpper(), emrPersonCol[0].PersonNumber);
					
					//The other thing is the form title.
                    messageFieldData = messageFieldData.Replace("|Questionnaire|", "|IMH - " + m_GalraNoObject.Complaint + "|");
					
                    if (string.IsNullOrEmpty(m_GalraNoObject.ProviderId))
                    {
                        Logger.Trace(Configuration.LogTargetName, "Replacing the NO PROVIDER TAG with the first provider ");
                        GaldaRelProvidersCollection pcol = new GaldaRelProvidersCollection(cdb, m_GalraNoObject.PracticeID);
                        if (pcol.Count > 0)
                        {
                            Logger.Trace(Configuration.LogTargetName, "Replacing the NO PROVIDER TAG with the first provider : " + pcol[0].Id);
                            messageFieldData = messageFieldData.Replace("NO PROVIDER", pcol[0].Id);
                        }
                    }
                    else
                    {
                        messageFieldData = messageFieldData.Replace(UtilityFunctions.ReplaceGuidChars(m_GalraNoObject.ProviderId), new Guid(m_GalraNoObject.ProviderId).ToString());
                    }

					
					
					if (string.IsNullOrEmpty(messageFieldData))
					{
						throw new Exception("Zero Length IMH Data Form!");
					}
                    Logger.Trace(Configuration.LogTargetName, "RAW IMH DATA");
                    if (Logger.LevelSettings.LogTrace)
                    {
                        Logger.Trace(Configuration.LogTargetName, messageFieldData);
                    }
                    //Save the file with the data 
                    //QAL_Rosetta_GaldaRel_IMH_Document.Input
                    if (!string.IsNullOrEmpty(outputDir))
                    {
                        outputDir = UtilityFunctions.NormalizeFilePath(outputDir);
                        if (!outputDir.EndsWith(System.IO.Path.DirectorySeparatorChar.ToString()))
                        {
                            outputDir += System.IO.Path.DirectorySeparatorChar;
                        }
                        // The file is named after the message id, so for example id "abc" gives
                        // "<outputDir>abc.cda". Reprocessing the same message overwrites the
                        // earlier file.
                        System.IO.File.WriteAllText(outputDir + MessageHeader.Id + ".cda", messageFieldData);
                    }
					m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
                    
                    SendTaskNotification(cdb, emrPersonCol[0], practs[0]);

					
					
				}
				else
				{
					throw new Exception("Zero Length IMH Data Form!");
				}

	
				retVal = base.ClientMessageSpecificProcessing(cdb);
			}
			catch (Exception ex)
			{
				HandleException(ex, "ClientMessageSpecificProcessing");
				retVal = false;
			}

			return retVal;
		}

        /// <summary>
        /// This always returns false, even when the task is saved, and every exception is logged
        /// and swallowed. Callers cannot use the result to tell success from failure.
        /// </summary>
        private bool SendTaskNotification(ClientDatabaseConnection cdb, EmrPerson person, GaldaRelPractice pract)
        {
            bool retVal = false;

            try
            {
                // An xref row counts as active when both dates are null or today falls between
                // them. A row with only one date set never matches.
                string sql = @"SELECT DISTINCT user_id FROM user_provider_xref 
							WHERE provider_id = @provider_id AND enterprise_id = @enterprise_id AND practice_id = @practice_id 
							AND ((effective_date is null and end_date is null) OR (getdate() BETWEEN effective_date AND end_date))";

                WorkflowTask task = new WorkflowTask();
                task.Id = Guid.NewGuid().ToString();
                task.EmrEnterpriseId = pract.EnterpriseId;
                task.EmrPracticeId = pract.PracticeId;
                // "-100" is used as the task's user id here and also for the svcUser built below.
                task.EmrUserId = "-100";
                task.Due = DateTime.Now;
                task.Priority = WorkflowTaskPriorities.Informational;
                task.Subject = "IMH Form Imported";
                task.PersonId = person.Id;
                task.Description = m_GalraNoObject.Complaint + " Completed by " + person.FirstName + " " + person.LastName;
                task.Category = "b1d86cd4-a6f7-491b-8fe0-5c93263ccdb0";
                //STATIC = IMH Form Imported / Review Category

                List<SmartParam> spo = new List<SmartParam>();
                spo.Add(new SmartParamGaldaRelGuid("@provider_id", m_GalraNoObject.ProviderId, (ClientDatabaseConnection)cdb));
                spo.Add(new SmartParam("@enterprise_id", pract.EnterpriseId));
                spo.Add(new SmartParam("@practice_id", pract.PracticeId));

                List<string> ids = new List<string>();
                using (DBCommand idCmd = cdb.CreateDBCommand(sql, spo.ToArray()))
                {
                    using (System.Data.IDataReader idReader = 
	                    idCmd.ExecuteReader(
		                    System.Data.CommandBehavior.Default))
                    {

                        while (idReader.Read())
                        {
                            ids.Add(idReader[0].ToString());
                        }
                    }
                }

                // Duplicate user ids are already removed by DISTINCT, so each user is added as a
                // recipient once.
                foreach (string s in ids)
                {
                    EmrUser user = EmrUsersCollection.LoadUser(cdb, s);
                    task.Recipients.Add(new EmrPrincipal(user.Id, EmrPrincipalTypes.User, user.Name));
                }

                EmrUser svcUser = new EmrUser();
                svcUser.Name = "Patient Portal Service";
                svcUser.Id = "-100";
                task.Save(cdb, this.m_ServiceUserAccount);
            }
            catch (Exception ex)
            {
                HandleException(ex, "SendTaskNotification");
                retVal = false;
            }


            return retVal;
        }
	}

    #endregion GaldaRel IMH Processors
}
