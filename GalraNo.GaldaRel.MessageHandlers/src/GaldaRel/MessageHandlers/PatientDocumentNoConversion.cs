/*
 * Imports a patient document that arrives with a compressed file attachment.
 * ServerProcessFileAttachment first deserializes the message XML into the document transaction.
 * ServerMessageSpecificProcessing then decompresses the attachment, fills in default names, saves
 * the document followed by the patient-document record, and attempts an email notification. The
 * notification reads either the NGWEB_ACCOUNT person tables or the older profile tables, and a
 * failure there is handled without changing the import result.
 */
using System;
using System.IO;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Authentication;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Documents;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.FileManager;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// Used to send patient data to the patient portal
	/// </summary>
	[MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)] 
	[MessageProcessorClass("PATDOCNC", "A008110D-5C45-4753-A286-0C88DAD7526A" , "Patient Document Upload, No Conversion","Document Export to GalraNo Patient Portal, conversion to PDF", true)]
	public sealed class PatientDocumentNoConversion : MessageProcessorBase<GaldaRelPatientDocumentTransaction>
	{
		public PatientDocumentNoConversion(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage) : 
			base(ref cfg, ref msg, isPartOfBulkMessage, "Document Upload - No Conversion") {}

		/// <summary>
		/// Deserializes the message XML into the document transaction that later processing relies
		/// on. On failure the exception is handled and false is returned, so m_GalraNoObject stays
		/// unset.
		/// </summary>
		protected override bool ServerProcessFileAttachment()
		{
			bool results = true;

			try
			{
				string msg = MessageHeader.Message;
				// FromXml takes the string by ref, so a local copy of the header message is passed
				// in.
				m_GalraNoObject = (GaldaRelPatientDocumentTransaction) SerializationUtility.FromXml(ref msg, typeof(GaldaRelPatientDocumentTransaction));
			}
			catch(Exception ex)
			{
				HandleException(ex, "ServerProcessFileAttachment");
				results = false;
			}

			return results;
		}

		/// <summary>
		/// This is a GalraNo Patient Portal
		/// Patient document.  There is a file
		/// associated with this message.  It is 
		/// sent in compressed and needs to be
		/// decompressed prior to saving it.
		/// </summary>
		protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			
			// Saves the document
			bool results = true;

			// Only a warning is logged here. With no attachment, the FileBuffer access below
			// throws, and the outer catch turns that into a false result.
			if(MessageHeader.FileAttachment == null)
			{
				Logger.Warning(Configuration.LogTargetName, 
					$"Missing Document Attachment for message id :  {MessageHeader.Id}, Practice id {MessageHeader.NXPracticeGUID}, Patient {MessageHeader.NXPatientGUID}");

			}

			string saveAs = Path.Combine(Path.GetTempPath(), m_GalraNoObject.Document.TempFileName);
			
			try
			{
				if(Logger.LevelSettings.LogTrace)
				{
					Logger.Trace	(Configuration.LogTargetName, m_GalraNoObject.ToString());
				}

				// FileSize is taken from the decompressed bytes, so it reflects what is stored
				// rather than what was transmitted.
				m_GalraNoObject.Document.FileData = UtilityFunctions.DecompressByteArray(MessageHeader.FileAttachment.FileBuffer);
				m_GalraNoObject.Document.FileSize = m_GalraNoObject.Document.FileData.Length;

				// Empty or null names on either object are replaced with the same generic title
				// before saving.
				if(string.IsNullOrEmpty(m_GalraNoObject.PatientDocument.Name))
				{
					m_GalraNoObject.PatientDocument.Name = "Patient Portal Document";
				}

				if(string.IsNullOrEmpty(m_GalraNoObject.Document.Name))
				{
					m_GalraNoObject.Document.Name = "Patient Portal Document";
				}

				Logger.Trace(Configuration.LogTargetName, "D");

				// The document is saved first, then the patient-document record. An exception in
				// either step skips the remaining steps and the notification, and the method
				// returns false.
				m_GalraNoObject.Document.Save(cdb, m_ServiceUserAccount);

				Logger.Trace(Configuration.LogTargetName, "E");

				m_GalraNoObject.PatientDocument.Save(cdb, m_ServiceUserAccount);
				
				Logger.Trace(Configuration.LogTargetName, "F");

				if(Logger.LevelSettings.LogTrace)
				{
					Logger.Trace(Configuration.LogTargetName, "Finished Importing Patient Document ");
				}

				// The notification has its own try block, so a mail failure is handled without
				// turning the import result false. Its return value is not used.
				try
				{
					if(results)
					{
						SendPatientDocEmailNotification(cdb);
					}
				}
				catch(Exception ex)
				{
					HandleException(ex, "ServerMessageSpecificProcessing");
				}
			}
			catch(Exception ex)
			{
				HandleException(ex, "ServerMessageSpecificProcessing");
				results = false;
			}

			return results;
		}

		/// <summary>
		/// Sends the upload notification unless the server configuration disables email.
		/// Configuration is cast with as, so a configuration of another type gives null, and
		/// reading DisableEmail then throws into the catch, which returns false.
		/// </summary>
		private bool SendPatientDocEmailNotification(ClientDatabaseConnection cdb)
		{
			bool results = true;

			try
			{
				// disable email notification when configured
				if((Configuration as QueueProcessorConfigServer).DisableEmail == false)
				{
					// Retrieve the data used in the email

					// Practice 
					GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.PatientDocument.NXPracticeId);

					// Doctor
					GaldaRelProvider doc = new GaldaRelProvider();
					// A generic provider object is passed to the template in place of a specific
					// doctor.
					doc.Name = "the medical staff ";

					string subject = "New Document available at Patient Portal";

					// When NGWEB_ACCOUNT exists, the person record is tried first, and the older
					// profile tables are used only if no person is found. When the table is
					// absent, only the profile tables are used.
					if(cdb.DoesTableExist("NGWEB_ACCOUNT"))
					{
						Logger.Trace(Configuration.LogTargetName, "Sending Email Notification using new methods");
						NGWebPersonCollection personCollection = new NGWebPersonCollection(cdb, m_GalraNoObject.PatientDocument.NXPatientID, true);

						if(personCollection.Count != 0)
						{
							// The template receives six objects in a fixed order. The person's
							// first address and first email address are passed when present and
							// null otherwise.
							SendEmail(
								GaldaRelPracticeWebTextItems.PatientDocumentUploaded
								, m_GalraNoObject.PatientDocument.NXPracticeId
								, subject,
								new NGWebObject[]
							{
								personCollection[0],
								practices[0],
								doc,
								(personCollection[0].Addresses.Count > 0 ? personCollection[0].Addresses[0] : null),
								(personCollection[0].EmailAddresses.Count > 0 ? personCollection[0].EmailAddresses[0]: null),
								m_GalraNoObject
							});
						}
						else // we could not find the record in the new tables - check the old tables
						{
							Logger.Trace(Configuration.LogTargetName, "Sending Email via legacy methods");
						
							GaldaRelPatientCollection profiles = new GaldaRelPatientCollection(cdb, m_GalraNoObject.PatientDocument.NXPatientID);
						
							Logger.Trace(Configuration.LogTargetName, "Practice Count :  " + practices.Count.ToString());
							Logger.Trace(Configuration.LogTargetName, "Profile Count : " + profiles.Count.ToString());
							Logger.Trace(Configuration.LogTargetName, "Practice Id " + m_GalraNoObject.PatientDocument.NXPracticeId);
							Logger.Trace(Configuration.LogTargetName, "Person Id " + m_GalraNoObject.PatientDocument.NXPatientID);
						
							// In this fallback branch an email is sent only when at least one
							// profile is found.
							if(profiles.Count > 0)
							{
								SendEmail
									(
										GaldaRelPracticeWebTextItems.PatientDocumentUploaded
										, practices[0].Id
										, subject,
										new NGWebObject[] {profiles[0], practices[0], doc}
									);

							}
						}
					}
					else
					{
						Logger.Trace(Configuration.LogTargetName, "Sending Email via legacy methods");
						
						GaldaRelPatientCollection profiles = new GaldaRelPatientCollection(cdb, m_GalraNoObject.PatientDocument.NXPatientID);
						
						Logger.Trace(Configuration.LogTargetName, "Practice Count :  " + practices.Count.ToString());
						Logger.Trace(Configuration.LogTargetName, "Profile Count : " + profiles.Count.ToString());
						Logger.Trace(Configuration.LogTargetName, "Practice Id "    + m_GalraNoObject.PatientDocument.NXPracticeId);
						Logger.Trace(Configuration.LogTargetName, "Person Id "      + m_GalraNoObject.PatientDocument.NXPatientID);
						
						// Here profiles[0] and practices[0] are indexed directly. If either lookup
						// is empty, the access throws into the catch and the method returns false.
						SendEmail
							(
								GaldaRelPracticeWebTextItems.PatientDocumentUploaded
								, practices[0].Id
								, subject,
								new NGWebObject[] {profiles[0], practices[0], doc}
							);

					}

				}
			}
			catch(Exception ex)
			{
				results = false;
				HandleException(ex, "SendPatientDocEmailNotification");
			}

			return results;
		}
	}
}
