/*
 * Sends the next recurrence for each recurring template assignment, at most once every 24 hours
 * even though it is polled more often. The last poll time is kept in memory and starts from the
 * base class's last run time. Each processed assignment is reported with a fixed reference string
 * built from a GUID text and the message type. A failure on one assignment is logged and the loop
 * moves on, and the method returns the message of the last failure, or an empty string.
 */
using System;
using System.Timers;
using GalraNo.Core.ExceptionHandling;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Templates;

namespace GalraNo.GaldaRel.Plugins
{
   [QueueProcessorMinDBVersion]
   [GlobalizedName("NameRecurringTemplates", typeof(GaldaRelRecurringTemplatesConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [GlobalizedCategory("CategoryGaldaRel", typeof(GaldaRelRecurringTemplatesConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [LegacyGlobalizedName("LegacyNameRecurringTemplates", typeof(GaldaRelRecurringTemplatesConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [GlobalizedDescription("DescriptionRecurringTemplates", typeof(GaldaRelRecurringTemplatesConfig), "GalraNo.GaldaRel.Properties.Resources")]
   [QueueProcessorConfigClass(typeof(GaldaRelRecurringTemplatesConfig))]
   public class GaldaRelRecurringTemplatesProcessor : QueueProcessorBase<GaldaRelRecurringTemplatesConfig>
   {
      /// <summary>
      /// Appended to the reference string that is sent with each success event.
      /// </summary>
      private const string BRILELIX_EXPORT_MESSAGE_TYPE = "POLICYASGN";

      public GaldaRelRecurringTemplatesProcessor(OdbcDataSource dsn, string instanceName)
                                      : base(dsn, new GaldaRelRecurringTemplatesConfig(dsn, instanceName))
      {
         // Null so that the first cycle seeds the poll time from m_LastRunTime.
         m_LastPollTime = null;
      }

      /// <summary>
      /// Kept only in memory; a new processor object starts again from m_LastRunTime.
      /// </summary>
      private DateTime? m_LastPollTime;

      protected override string HandleMessageProcessing()
      {
         string sErrMsg = string.Empty;

         if (m_LastPollTime == null) { m_LastPollTime = m_LastRunTime; }

         // Example: last poll at 08:00; a call at 07:59 the next day gives 23.98 hours and returns
         // empty without firing events, while a call at 08:00 or later does the work.
         if ((DateTime.Now - m_LastPollTime.Value).TotalHours < 24)
         { return string.Empty; }

         try
         {
            try
            {
               // The reference is the upper-cased GUID text after ReplaceGuidChars, followed by
               // the upper-cased message type.
               string sRefNo = "A008110D-5C45-4753-A286-0C88DAD7526A".Trim().ToUpper();
               sRefNo = UtilityFunctions.ReplaceGuidChars(sRefNo);
               sRefNo += BRILELIX_EXPORT_MESSAGE_TYPE.Trim().ToUpper();

               // Set before any work, so a run that fails still waits 24 hours; the assignments
               // query below also uses this new time.
               m_LastPollTime = DateTime.Now;

               using (ClientDatabaseConnection cdb = GetDBConnection())
               {
                   GaldaRelTemplateSetCollection templateSets = new GaldaRelTemplateSetCollection(cdb, true); //hack to look at all template sets including deleted
                   if (templateSets.Count != 0)  //Fix for bug 4045
                   {
                        // The Beginning event fires only when template sets exist, but the
                        // Finishing event in the finally fires on every run that passes the
                        // 24-hour check.
                        FireEvent("Beginning " + this.Config.Name, enumQueueProcessorMessageType.Information);

                        // Assignments are loaded for the poll time just recorded.
                        GaldaRelTemplateAssignmentCollection assignments = new GaldaRelTemplateAssignmentCollection(cdb, (DateTime)m_LastPollTime);

                        foreach (GaldaRelTemplateAssignment asg in assignments)
                        {
                            try
                            {
                                // If FindById returns no match, indexing [0] throws; that is
                                // caught here, so only this assignment is skipped.
                                asg.SendNextRecurrence(cdb, templateSets.FindById(asg.TemplateSetId)[0], m_ServiceAccount);
                                FireTransCompleteEvent("Recurring Template Assignment Processed : " + asg.Id, enumQueueProcessorMessageType.Success, 0, true, sRefNo);
                            }
                            catch (Exception ex)
                            {
                                // Overwritten by each failure, so only the last message is
                                // returned.
                                sErrMsg = UtilityFunctions.RecursiveExceptionMessage(ex);
                                GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
                                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName);
                            }
                        }
                   }
               }
            }
            catch (Exception ex)
            {
               // Catches failures outside the per-assignment loop, such as opening the connection
               // or loading the collections.
               sErrMsg = UtilityFunctions.RecursiveExceptionMessage(ex);
               GalraNo.Core.ExceptionHandling.ExceptionHandler.ShowGUI = false;
               GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, m_LogName);
            }
         }
         finally
         {
            FireEvent("Finishing " + this.Config.Name, enumQueueProcessorMessageType.Information);
         }


         // Empty when the 24-hour check has not passed yet or when nothing failed.
         return sErrMsg;
      }

      
      


   }
}
