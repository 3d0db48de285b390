/*
 * Processes the first enrollment phase in both directions. On the server it gives the enrollment
 * code a 180-day lifetime, saves the enrollment through the service account, and emails a welcome
 * built from the first matching practice. On the client it writes an audit entry recording that
 * the enrollment was sent. Both overrides dereference m_GalraNoObject and MessageHeader, so these
 * must be populated before either runs.
 */
using System;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Auditing;

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// Handles the first phase of the patient enrollment process.
	/// </summary>
	[MessageProcessorClass("ENRL", "A008110D-5C45-4753-A286-0C88DAD7526A" , "Enrollment Phase One","The first phase of the enrollment process", true )]
	[MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)] 
	public class Enrollment : MessageProcessorBase<GaldaRelEnrollmentPhase1>
	{
		public Enrollment(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage) : 
			base(ref cfg, ref msg, isPartOfBulkMessage, "Patient Enrollment") {}

		/// <summary>
		/// The return value comes only from the base client processing. The audit step after it
		/// cannot change that value, because the empty catch absorbs any exception from the
		/// practice lookup or the audit calls.
		/// </summary>
		protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool results = base.ClientMessageSpecificProcessing(cdb);
			try
			{
				// The lookup is keyed by the header's practice GUID. If it finds nothing,
				// practices[0] throws, the catch absorbs it, and no audit entry is written.
				GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, MessageHeader.NXPracticeGUID, false);

				Audit audit = Audit.GetInstance();
				// The audit object comes from Audit.GetInstance, so its context is set here, from
				// the first practice and the connection's data source, credentials and connection
				// string, before EnrollmentSent uses it.
				audit.SetContext(practices[0].EnterpriseId, 
					practices[0].PracticeId, 
					cdb.DataSourceName, 
					cdb.NGUserName, 
					cdb.NGPassword, 
					cdb.ConnectionString, 
					true,
					"BRILELIX",
					"-50",
					"ZENDAVO",
					"ZENDAVO");
			
				// update the database.
				audit.EnrollmentSent(m_GalraNoObject.Patient.PersonId, m_GalraNoObject.Patient.BuildNameString());
			}
			catch
			{}
			return results;
		}

		/// <summary>
		/// results holds only the Save outcome. If Save throws, it stays false. An exception raised
		/// later while sending mail is passed to HandleException and leaves the saved result as it
		/// was.
		/// </summary>
		protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool results = false;

			try
			{
				// Set before Save so that the stored enrollment code carries the 180-day lifetime.
				m_GalraNoObject.EnrollmentCodeExpiresInDays = 180;
				results = m_GalraNoObject.Save(cdb, m_ServiceUserAccount);
				
				Logger.Trace(Configuration.LogTargetName, "Sending Email Notification to : " + m_GalraNoObject.Patient.Email);

				// Unlike the client side, the lookup here uses the enrollment's own NxPracticeId.
				// When no practice matches, no email is sent.
				GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NxPracticeId);
				if(practices.Count > 0)
				{
					// Without the NGWEB_ACCOUNT table, a patient with no linked practices gets
					// EnrollmentPhase1 and a patient with any linked practices gets
					// PatientLinkedPractice. For example, PatientPractices.Count of 2 selects
					// PatientLinkedPractice. When the table exists, EnrollmentPhase1 is used
					// regardless.
					if(cdb.DoesTableExist("NGWEB_ACCOUNT") == false)
					{
						if(m_GalraNoObject.Patient.PatientPractices.Count == 0)
						{
							SendEmail(GaldaRelPracticeWebTextItems.EnrollmentPhase1, practices[0].Id, "Welcome to GalraNo Patient Portal!", new NGWebObject[] {m_GalraNoObject.Patient, practices[0]});
						}
						else
						{
							SendEmail(GaldaRelPracticeWebTextItems.PatientLinkedPractice, practices[0].Id, "Welcome to GalraNo Patient Portal!", new NGWebObject[] {m_GalraNoObject.Patient, practices[0]});
						}
					}
					else
					{
						// new table exists
						SendEmail(GaldaRelPracticeWebTextItems.EnrollmentPhase1, practices[0].Id, "Welcome to GalraNo Patient Portal!", new NGWebObject[] {m_GalraNoObject.Patient, practices[0]});
					}
				}

			}
			catch(System.Exception ex)
			{
				HandleException(ex, "ServerMessageSpecificProcessing");
			}

			return results;
		}
	}
}
