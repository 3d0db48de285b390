/*
 * Handles the second enrollment phase. On the server, before the base processing runs, it emails
 * an enrollment-completed notice unless the message it deserialized itself is flagged as deleted.
 * On the client it writes an audit entry recording that enrollment completed.
 */
using System;
using GalraNo.GaldaRel.BusinessObjects;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.PracticeManager;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Authentication;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Auditing;
using GalraNo.PatientPortal.Contract.DataObjects;
using GalraNo.PatientPortal.Contract.DataTransfer;
using GalraNo.PatientPortal.Proxy.AccountsService;
using GalraNo.Core;

namespace GalraNo.GaldaRel.MessageHandlers
{
	using Logger = GalraNo.Core.Logging.Logger;
	/// <summary>
	/// Handles the second phase of the patient enrollment process.
	/// </summary>
	[MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)] 
	[MessageProcessorClass("ENRL_CMP", "A008110D-5C45-4753-A286-0C88DAD7526A" , "Enrollment Phase Two","The second phase of the enrollment process", true )]
	public sealed class EnrollmentComplete : MessageProcessorBase<GaldaRelEnrollmentPhase2>
	{
		public EnrollmentComplete(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage) : 
			base(ref cfg, ref msg, isPartOfBulkMessage,"Patient Enrollment, phase 2") {}

		public override bool PreProcessServerMessage(ClientDatabaseConnection cdb)
		{
			bool results = true;

			try
			{
				// isDelete is read from IsDeleted only when this method performs the
				// deserialization. If m_GalraNoObject was already set, the email is sent whatever
				// its deleted flag says.
				bool isDelete = false;

				if(m_GalraNoObject == null)
				{
					string msg = MessageHeader.Message;
					// FromXml takes the string by ref, so a local copy of the header message is
					// passed in.
					m_GalraNoObject = (GaldaRelEnrollmentPhase2) SerializationUtility.FromXml(ref msg, typeof(GaldaRelEnrollmentPhase2));
					isDelete = m_GalraNoObject.IsDeleted;
				}
					
				// Get the practice data
				GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NxPracticeId);

				// only send the message on new enrollments or updates - not on deletes
				if(!isDelete)
				{
					// If the practice lookup is empty, practices[0] throws. The catch then hands
					// the exception to HandleException, base.PreProcessServerMessage is skipped,
					// and results stays true.
					SendEmail(GaldaRelPracticeWebTextItems.EnrollmentCompleted, m_GalraNoObject.NxPracticeId, "GalraNo Patient Portal Enrollment Completed", new NGWebObject[] {m_GalraNoObject.Patient, practices[0]});
				}

				// The base processing runs after the email, and its return value becomes this
				// method's result.
				results = base.PreProcessServerMessage(cdb);
			}
			catch(System.Exception ex)
			{
				HandleException(ex, "PreProcessServerMessage");
			}

			return results;
		}

		protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			// Mirrors the first-phase client audit but records EnrollmentCompleted. The base
			// result is returned unchanged, and failures in the lookup or the audit are dropped by
			// the empty catch.
			bool results = base.ClientMessageSpecificProcessing(cdb);
			try
			{
				GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, MessageHeader.NXPracticeGUID, false);

				Audit audit = Audit.GetInstance();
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
				audit.EnrollmentCompleted(m_GalraNoObject.Patient.PersonId, m_GalraNoObject.Patient.BuildNameString());
			}
			catch
			{}
			return results;
		}
	}
}
