/*
 * Sends a referral notification email to a patient. ServerProcessFileAttachment passes the message
 * XML to ParseXMLAttachment, which sets IsReferralSentType from where the received-notification
 * element appears. ServerMessageSpecificProcessing then reads that flag to choose the sent or
 * received template for the patient identified by MessageParam7, so it depends on the attachment
 * step having run first.
 */
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.BusinessObjects;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// Sends referral notification emails to patients.
	/// </summary>
	[MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)]
	[MessageProcessorClass("REF-EMAIL", "A008110D-5C45-4753-A286-0C88DAD7526A" , "Referral Notification","Send a Community Health Portal Referral Email", true)]
	public sealed partial class ReferralNotification : MessageProcessorBase<GaldaRelPatient>
	{
		public ReferralNotification(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
			: base(ref cfg, ref msg, isPartOfBulkMessage, "Referral Notification") { }

		protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool results = true;

			try
			{
				// Practices are looked up by the header practice GUID and profiles by
				// MessageParam7. The first of each is handed to the template.
				GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, MessageHeader.NXPracticeGUID);
				GaldaRelPatientCollection profiles = new GaldaRelPatientCollection(cdb, MessageHeader.MessageParam7);

				// Both branches send only when a profile is found and otherwise log an error
				// naming MessageParam7. practices[0] is indexed directly, so an empty practice
				// lookup throws into the catch.
				if(IsReferralSentType)
				{
					if(profiles.Count > 0)
					{
						SendEmail(GaldaRelPracticeWebTextItems.PatientReferralSent, MessageHeader.NXPracticeGUID, "Referral Notification Email", new NGWebObject[] {profiles[0],practices[0]});
					}
					else
					{
						Logger.Error("Could Not Find Patient Information for : " + MessageHeader.MessageParam7, Configuration.LogTargetName);
					}
				}
				else
				{
					if(profiles.Count > 0)
					{
						SendEmail(GaldaRelPracticeWebTextItems.PatientReferralReceived, MessageHeader.NXPracticeGUID, "Referral Notification Email", new NGWebObject[] {profiles[0],practices[0]});
					}
					else
					{
						Logger.Error("Could Not Find Patient Information for : " + MessageHeader.MessageParam7, Configuration.LogTargetName);
					}
				}
			}
			catch(System.Exception ex)
			{
				// On failure the method returns false, handles the exception, and also sends the
				// exception message back as a status message.
				results = false;
				HandleException(ex, "ServerMessageSpecificProcessing");
				SendStatusMessage(ex.Message);
			}

			return results;
		}

		protected override bool ServerProcessFileAttachment()
		{
			bool results = true;

			try
			{
				results = ParseXMLAttachment();
			}
			catch(System.Exception ex)
			{
				results = false;
				HandleException(ex, "ServerProcessFileAttachment");
			}

			return results;
		}

		private bool ParseXMLAttachment()
		{
			bool results = true;

			try
			{
				// Operator precedence makes this (IndexOf(...) > 0) == false, so the flag is true
				// unless the element starts after position 0. For example, in
				// "<Root><ReferralReceivedNotificationData>" the element is found at index 6, the
				// flag becomes false, and the received template is chosen.
				IsReferralSentType = (MessageHeader.Message.IndexOf("<ReferralReceivedNotificationData>") > 0 == false);
				
				XMLGenericParser parser = new XMLGenericParser();

				// The handler is subscribed before ParseXMLString, so node values found during the
				// parse are delivered to tr_OnNodeValue.
				parser.OnNodeValue += new evtOnGenParserNodeValue(tr_OnNodeValue);
				parser.ParseXMLString(MessageHeader.Message);
			}
			catch(System.Exception ex)
			{
				HandleException(ex, "ParseXMLAttachment");
				results = false;
			}
							
			return results;
		}

		private void tr_OnNodeValue(string parent, string node_name, object value)
		{

		}
	}
}
