/*
 * Reacts to an account-setting message by emailing the patient when the setting is the
 * paper-statement option. After the base processing, ServerMessageSpecificProcessing opens its own
 * client database connection and looks up the practice and the patient from the contract's
 * practice and entity ids. It then hands both collections to SendEmailNotification, which uses
 * only their first entries. Nothing is sent when the contract does not ask for a notification,
 * when either lookup comes back empty, or when the practice's STATEMENTS web setting is disabled.
 * Failures in either method are routed to HandleException instead of propagating.
 */
using System;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("ACCT_SET",
         "A008110D-5C45-4753-A286-0C88DAD7526A",
        "Account Settings",
        "Account Settings",
        true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.General)]    
    public class AccountSettingsMessageHandler : QueuedMessageProcessorBase<AccountPatientSetting, AccountPatientSettingData>
    {
        public AccountSettingsMessageHandler(ref iQueueProcessorConfig cfg, ref QueuedMessage msg, bool isPartOfBulkMessage) :
                base(ref cfg, ref msg, isPartOfBulkMessage, "Account Settings") { }

        protected override void ServerMessageSpecificProcessing()        
        {   try
            {
                // The base processing runs before the notification check, so returning on a false
                // SendNotification skips only the email.
                base.ServerMessageSpecificProcessing();
                
                // if a notification is not required just exit
                if (!m_ContractObject.SendNotification)
                    return;

                // The using block disposes the connection after SendEmailNotification returns; the
                // helper borrows it and does not keep it.
                using (ClientDatabaseConnection cdb = new ClientDatabaseConnection(Configuration.DSNEntry, Configuration.DSNEntry.IsPortalServerDB, Configuration.LogTargetName))
                {                    
                    GaldaRelPracticesCollection practices = new GaldaRelPracticesCollection(cdb, m_ContractObject.NxPracticeId);                 
                    // Do we have a practices match all good                                       
                    if (practices.Count > 0)
                    {
                        NGWebPersonCollection persons = new NGWebPersonCollection(cdb, m_ContractObject.EntityId, true);
                        // Do we have a patient match all good                                       
                        if (persons.Count > 0)
                            SendEmailNotification(cdb, ref practices , ref persons);
                    }
                }
            }
            catch (Exception ex)
            {
                base.HandleException(ex, "Failed to Process Account Setting");
            }              
        }

        /// <summary>
        /// Both collections are passed by ref but only read, and only their first entries are used.
        /// </summary>
        private void SendEmailNotification(ClientDatabaseConnection cdb, ref GaldaRelPracticesCollection Practices , ref NGWebPersonCollection persons)
        {
            // Defaults to true, so a practice with no STATEMENTS setting still gets the notice.
            bool allowStatements = true;
            try
            {
                if (persons.Count == 0)
                    return;

                // Okay should we be notifying you that will be delivered by postal service
                GaldaRelPracticeWebSettingsCollection settings = new GaldaRelPracticeWebSettingsCollection(cdb, Practices[0]);
                // Descriptions are matched case-insensitively by upper-casing them; if several
                // settings match, the last one decides.
                if ((settings != null) && (settings.Count > 0))
                    foreach (GaldaRelPracticeWebSetting prac_setting in settings)
                        if (prac_setting.Description.ToUpper() == "STATEMENTS")
                            allowStatements = prac_setting.Enabled;
                
                // Do we need to notify them .... if not lets exit
                if (string.Compare(m_ContractObject.SettingName,"Send Paper Statements",true) == 0){
                    // SettingValue "P" in any case selects the enable template, and any other
                    // value selects the disable template. The person's first address is passed, or
                    // null when there is none.
                    if (allowStatements)
                        base.SendEmail(string.Compare(m_ContractObject.SettingValue, "P", true) == 0 ? GaldaRelPracticeWebTextItems.Patient_Paper_Statement_Notification_To_Enable
                                                                                                    : GaldaRelPracticeWebTextItems.Patient_Paper_Statement_Notification_To_Disable,
                                            m_ContractObject.NxPracticeId, "GalraNo Patient Paper Statement Option", persons[0], Practices[0], persons[0].Addresses.Count > 0 ? persons[0].Addresses[0] : null);
                }
            }
            catch (Exception ex)
            {
                // Caught here, so a send failure is logged under its own message and never reaches
                // the outer catch.
                base.HandleException(ex, "Failed to Process Account Setting Notification");
            }
        }
    }
}
