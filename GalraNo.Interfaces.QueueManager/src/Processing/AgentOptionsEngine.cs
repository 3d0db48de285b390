using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.Contracts.Preferences;
using GalraNo.Interfaces.QueueManager.IREM;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.QueueManager.Processing
{    
    /// <summary>
    /// Adjusts an agent's options for one queued message before it is reprocessed, based on the
    /// agent, user preferences and the current user.
    /// </summary>
    public class AgentOptionsEngine : IAgentOptionsEngine
    {
        public AgentOptionsEngine(IMessageRow messageRow, IPreferences preferences, IUser user, IIntrfQueueRepository repository)
        {
            if (messageRow == null)
                throw new System.ArgumentNullException("Message");
            
            if (preferences == null)
                throw new System.ArgumentNullException("Preferences");

            if (user == null)
                throw new System.ArgumentNullException("User");

            if (repository == null)
                throw new System.ArgumentNullException("Repository");                                                               

            MessageRow = messageRow;
            Preferences = preferences;
            User = user;
            Repository = repository;
        }

        private IMessageRow MessageRow { get; set; }
        private IPreferences Preferences { get; set; }
        private IUser User { get; set; }
        private IIntrfQueueRepository Repository { get; set; }
        
		public void ModifyAgentOptions(AgentOptions agentOptions)
		{
		    // Static agents get their source and user options first; reprocess options follow and
		    // may overwrite them, e.g. Interface_User_Id.
		    if (StaticAgentHelper.IsStaticAgent(MessageRow.AgentName))
		    {
		        ModifyAgentOptionsForStaticAgent(agentOptions);
		    }

		    // Needs to be at the way end because we might remove options(Encounter_Admit_DateTime)
		    ModifyAgentOptionsForReprocess(agentOptions);
        }
        
        /// <summary>
        /// Logic for modifying agent options on Rosetta Holding Tanks
        /// </summary>
        private void ModifyAgentOptionsForStaticAgent(AgentOptions agentOptions)
        {            
            // Set Message Source      
            agentOptions["External_System_Name"] = GetExternalSystemName();
            
            // Set User Options
            agentOptions["Interface_User_Id"] = User.UserId;
            // Static agents always get these keys, even when the agent does not define them,
            // unlike the reprocess options, which are set only where OptionExist is true.
            agentOptions["Practice_Id"] = User.PracticeId;
            
            // Some queue agents need an encounter date and time, if it is missing we will add the current date and time.
            // We need this logic on any agent specifying this option. We only need to do this once, moving the record to IN or rejecting it. 
            // No reason to add the current date and time on reprocess.
            if (StaticAgentHelper.IsStaticLabAgent(MessageRow.AgentName) && EncounterDateTimeIsBlank())
            {
                             
                // Add the current date and time to the admit datetime.                
                agentOptions["USE_CURRENT_DATE_TO_CREATE_ENCOUNTER"] = RosettaBoolean.TrueString;
            }
            
        }
        
        /// <summary>
        /// Logic for modifying agent options on Rosetta Holding Tanks
        /// </summary>
        private void ModifyAgentOptionsForReprocess(AgentOptions agentOptions)
        {           
            // All the logic for the Reprocess button lives here
            if(agentOptions.OptionExist("Skip_Hash_Validation"))
            {
                // Most reprocess flags are set only when the agent already defines them, so no
                // options are added that the agent does not declare.
                agentOptions["Skip_Hash_Validation"] = RosettaBoolean.TrueString;
            }
            if (Preferences.UserNotification && agentOptions.OptionExist("RosettaHoldingTankUserToNotify"))
            {
                agentOptions["RosettaHoldingTankUserToNotify"] = User.UserId;
            }
            // Workflow flags change only when the override preference is on; otherwise the agent's
            // own values stay.
            if (Preferences.OverrideAgentWorkflow)
            {
                if (agentOptions.OptionExist("Update_Ordering_Provider_Workflow"))
                {
                    if (Preferences.NotifyLabOrderProvider)
                    {
                        agentOptions["Update_Ordering_Provider_Workflow"] = RosettaBoolean.TrueString;                    
                    }
                    else
                    {
                        agentOptions["Update_Ordering_Provider_Workflow"] = RosettaBoolean.FalseString;                    
                    }
                }                
                
                //In some setups, not all results post in Lab Results and no notification should go to the lab provider.
                //On Reprocess, Set the "Use_Simple_Workflow_Notify" flag to True even after Update_Ordering_Provider_Workflow false. So notification will not send to Ordering 
                //Provider.
                if (agentOptions.OptionExist("Use_Simple_Workflow_Notify"))
                {
                    if (Preferences.UseSimpleLabNotification)
                    {
                        agentOptions["Use_Simple_Workflow_Notify"] = RosettaBoolean.TrueString;
                    }
                    else
                    {
                        agentOptions["Use_Simple_Workflow_Notify"] = RosettaBoolean.FalseString;
                    }
                }

                // If we configured an agent to notify the order creator upon completion, the options below 
                if (agentOptions.OptionExist("Update_Order_Creator_Workflow"))                
                {
                    if (Preferences.NotifyOrderCreator)
                    {
                        agentOptions["Update_Order_Creator_Workflow"] = RosettaBoolean.TrueString;                    
                    }
                    else
                    {
                        agentOptions["Update_Order_Creator_Workflow"] = RosettaBoolean.FalseString;
                    }
                }                
            }

            // This overrides the value set for static agents; both use the current user's id.
            if (Preferences.OverrideInterfaceUserId)
            {
                agentOptions["Interface_User_Id"] = User.UserId;                             
            }

            if (agentOptions.OptionExist("Match_And_Commit_Results"))
            {
                agentOptions["Match_And_Commit_Results"] = RosettaBoolean.TrueString;
            }
            
            // Used for soft matching lab results in agents like RosettaTaskProcessLab and MOClearSlate
            if (agentOptions.OptionExist("Auto_Generate_Lab_Order"))
            {
                agentOptions["Auto_Generate_Lab_Order"] = RosettaBoolean.TrueString;
            }

            if (agentOptions.OptionExist("UseTransaction"))
            {
                agentOptions["UseTransaction"] = Preferences.UseTransactionsOnCommit
                                                     ? RosettaBoolean.TrueString
                                                     : RosettaBoolean.FalseString;
            }

            // The if N_EXT_INTRFQ.N_RCV_DT_TM is passed through the appSetting File
            // we have a more accurate Date from the HT than the Agent has when processing a row
            // Results_Received_Date_Time tells the agent what to commit in N_EXT_INTRFQ when committing to GalraNo
            if (agentOptions.OptionExist("Results_Received_Date_Time"))
            {
                var rcvDate = Repository.GetCreateTimeStampForRow(MessageRow.QueueId);
                // The format keeps milliseconds, e.g. 2:05:07.123 pm on 3 Jan 2014 becomes
                // "20140103140507123".
                agentOptions["Results_Received_Date_Time"] = rcvDate.ToString("yyyyMMddHHmmssfff");
            }

            // Hand of execution from RHT to RLQC/RMOQC
            // Set after their starting configuration.
            // Means Commit even on Simulate. Means tell Audit Service things happened I would not otherwise
            // means Execution Type is EXECUTED instead of just Recieved
            // When True, these agents do the work of committing through the N_QUEUE_INTRF_MATCHED_ENTITIES
            if (agentOptions.OptionExist("Executed_By_RHT"))
            {
                agentOptions["Executed_By_RHT"] = RosettaBoolean.TrueString;
            }
        }
		
		private string GetExternalSystemName()
		{			
			var iRem = new IRemReader(MessageRow.ModifiedIREM);
			return iRem.MessageDetail.ExternalSystem.Name;
        }        
		
        private bool EncounterDateTimeIsBlank()
        {
            var iRem = new IRemReader(MessageRow.ModifiedIREM);
            // An empty encounter list counts as blank; a null AdmitDate does not.
            return iRem.Encounters.Count == 0 || iRem.Encounters[0].AdmitDate == string.Empty;      
        }
    }
}
