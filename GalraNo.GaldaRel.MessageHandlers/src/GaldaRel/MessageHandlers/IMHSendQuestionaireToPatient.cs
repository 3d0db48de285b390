using System;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Interfaces;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Guardian;

namespace GalraNo.GaldaRel.MessageHandlers
{
	#region GaldaRel IMH
	
	/// <summary>
	/// This Message Processor is used to collect and manage IMH Questionnaires
	/// </summary>
	[MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    [MessageProcessorClass("SEND_IMH", "A008110D-5C45-4753-A286-0C88DAD7526A", "Send IMH Form", "Send a patient an IMH Questionaire", true)]
	public sealed class IMHSendQuestionaireToPatient : MessageProcessorBase<NGWebQuestionnaireState>
	{
		#region Constructors
		/// <summary>
		/// IMHSendQuestionaireToPatient Constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public IMHSendQuestionaireToPatient(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage):
			base(ref cfg, ref msg, isPartOfBulkMessage, "IMH Send To Patient")
		{
		}
		#endregion

		/// <summary>
		/// Executed on the server ( MRA Connect ) when it is time to Opoular the database specicific
		/// memebers of the inheriting message processor class.
		/// </summary>
		/// <param name="cdb">Already created Client Database Connection</param>
		/// <returns>True for success, False for failure.</returns>
		protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool retVal = true;

			try
			{
				// The email is attempted only when the base processing succeeds. A failure while
				// emailing is logged and does not change the returned result.
				retVal = base.ServerMessageSpecificProcessing(cdb);

                try
                {
                    if (retVal)
                    {
                        SendEmailNotification(cdb);
                    }
                }
                catch (Exception e)
                {
                    HandleException(e, "ServerMessageSpecificProcessing");
                }
			}
			catch (Exception ex)
			{
				HandleException(ex, "ServerMessageSpecificProcessing");
				retVal = false;
			}
			return retVal;
		}

		/// <summary>
		/// Executed on the client ( MRA Server / or Off Line Client ) when it is time to opoular the client specicific
		/// memebers of the inheriting message processor class.
		/// </summary>
		/// <param name="cdb">Already created Client Database Connection</param>
		/// <returns>True for success, False for failure.</returns>
		protected override bool ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			// The base client processing runs first, which is where m_GalraNoObject is expected
			// to be populated. The audit below then reads it.
			bool retVal = base.ClientMessageSpecificProcessing(cdb);

            try
            {
                GaldaRelPatient p = new GaldaRelPatient(cdb, m_GalraNoObject.NXPatientID);

                string complainingPerson = string.Empty;
                // The constructor never returns null, so this check is always true and the name is
                // always formatted.
                if (p != null)
                {
                    complainingPerson = string.Format("{0}, {1}", p.LastName, p.FirstName);
                }

                GaldaRelPracticesCollection pracCol = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeID, false);
                Auditing.Audit auditLog = Auditing.Audit.GetInstance();
                auditLog.SetContext(pracCol[0].EnterpriseId, pracCol[0].PracticeId, cdb.DataSourceName, 
                    cdb.NGUserName, cdb.NGPassword, cdb.ConnectionString, true, "BRILELIX", "-50", "ZENDAVO", "ZENDAVO");
                auditLog.IMHFormSent(m_GalraNoObject.Id, m_GalraNoObject.NXPatientID, complainingPerson);
                

            }
            catch
            {
            }

			return retVal;
		}

        private bool SendEmailNotification(ClientDatabaseConnection cdb)
        {
            bool retVal = true;
            try
            {

                GaldaRelPracticesCollection prac = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeID);

                QueueProcessorConfigServer serverConfig = Configuration as QueueProcessorConfigServer;

                //if it is disabled, we simply return true.
                if (serverConfig.DisableEmail == true)
                {
                    return true;
                }

				GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, m_GalraNoObject.NXPracticeID);

                string title = string.Format("New Interactive Medical Form from {0} available on patientportal.example",practices[0].Name);


                GaldaRelPatient cPatient;
                // Without the NGWEB_ACCOUNT table there are no portal accounts, so the email goes
                // to the patient record instead.
                if (cdb.DoesTableExist("NGWEB_ACCOUNT"))
                {
                    NGWebPersonCollection cPerson = new NGWebPersonCollection(cdb, m_GalraNoObject.NXPatientID, true);
                    if (cPerson.Count > 0)
                    {
                        // The first address of the portal person is passed when one exists, and
                        // null otherwise.
                        base.SendEmail(GaldaRelPracticeWebTextItems.IMHSendEmailToPrefContactIfNotLinked,
                            m_GalraNoObject.NXPracticeID, title, cPerson[0], practices[0], cPerson[0].Addresses.Count > 0 ? cPerson[0].Addresses[0] : null);
                    }
                    else
                    {
                        // No portal account is linked to this patient, so the email falls back to
                        // the patient record.
                        cPatient = new GaldaRelPatientCollection(cdb, m_GalraNoObject.NXPatientID)[0];
                        base.SendEmail(GaldaRelPracticeWebTextItems.IMHSendEmailToPrefContactIfNotLinked, 
                            m_GalraNoObject.NXPracticeID, title, cPatient , practices[0]);
                    }

                }
                else
                {
                    cPatient = new GaldaRelPatientCollection(cdb, m_GalraNoObject.NXPatientID)[0];
                    base.SendEmail(GaldaRelPracticeWebTextItems.IMHSendEmailToPrefContactIfNotLinked, 
                        m_GalraNoObject.NXPracticeID, title, cPatient, practices[0]);
                }


            }
            catch (Exception ex)
            {
                HandleException(ex, "SendEmailNotification");
                retVal = false;
            }

            return retVal;
        }
	}

    #endregion GaldaRel IMH
}
