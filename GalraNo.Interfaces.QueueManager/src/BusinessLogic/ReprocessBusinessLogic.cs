/*
 * Reprocesses queue messages that are on hold and tallies the outcome. Reprocess keeps only
 * ON_HOLD queue ids and resets the progress reporter. It then sends each id to the message
 * processor in order, counts each result into a fresh ReprocessResult, and reports percent
 * complete after every message. MessageList and Result are instance state shared by the helpers
 * for one run, so runs on the same instance must not overlap.
 */
using System;
using System.Collections.Generic;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Interfaces.QueueManager.Contracts.Permissions;

namespace GalraNo.Interfaces.QueueManager.BusinessLogic
{
    public class ReprocessBusinessLogic : IReprocessBusinessLogic
    {
        #region Constructors
        public ReprocessBusinessLogic(ICoreLogger logger, IMessageProcessor messageProcessor)
        {
            if (logger == null)
            {
                throw new ArgumentNullException("Logger");
            }
            if (messageProcessor == null)
            {
                throw new ArgumentNullException("MessageProcessor");
            }

            Logger = logger;
            MessageProcessor = messageProcessor;

            // A do-nothing default lets Reprocess call the reporter without null checks; callers
            // can assign a real one through the public property.
            ProgressReporter = new NullProgressReporter();
        }
        #endregion

        #region Properties
        private ICoreLogger Logger { get; set; }
        private IMessageProcessor MessageProcessor { get; set; }
        public IProgressReporter ProgressReporter { get; set; }
        private List<string> MessageList { get; set; }
        private ReprocessResult Result { get; set; }
        #endregion
       
        #region Public Interface
        public ReprocessResult Reprocess(List<IMessage> messageList)
        {
            if (messageList == null)
            {
                throw new ArgumentNullException("MessageList");
            }

            // The filtered ids, not the input list, drive both the loop and the percent
            // denominator.
            MessageList = GetValidQueueIds( messageList);

            ProgressReporter.Reset();
            Result = new ReprocessResult();

            foreach (string queueId in MessageList)
            {
                ReprocessMessage(queueId);
            }
            ProgressReporter.SetAsComplete();
            return Result;
        }

        public List<string> GetValidQueueIds(List<IMessage> messages)
        {
            List<string> validIds = new List<string>();
            foreach (IMessage message in messages)
            {
                if (message.State == QueueEntryState.State.ON_HOLD)
                {
                    validIds.Add(message.QueueId);
                }
               
            }
            return validIds;
        }
        #endregion

        #region Private
        private void ReprocessMessage(string queueId)
        {
           // There is no exception handling here, so a throw from the processor leaves Reprocess
           // before SetAsComplete and no Result is returned.
           MessageProcessResult result = MessageProcessor.ProcessMessage(queueId);
           if(result == MessageProcessResult.Hold)
           {
               Result.Holds.Add(queueId);
           }
           UpdateCountsForMessageResult(result);
           UpdateProgress();
        }

        /// <summary>
        /// Only Hold, Skipped and Success increment a counter; any other result changes neither the
        /// counts nor the progress.
        /// </summary>
        private void UpdateCountsForMessageResult(MessageProcessResult singleResult)
        { 
            if (singleResult == MessageProcessResult.Hold)
            {
                Result.HoldCount++;
            }
            else if (singleResult == MessageProcessResult.Skipped)
            {
                Result.SkipCount++;
            }
            else if (singleResult == MessageProcessResult.Success)
            {
                Result.SuccessCount++;
            } 
        }

        private void UpdateProgress()
        {
            int percentComplete = GetPercentComplete();
            ProgressReporter.UpdateProgress(percentComplete);
        }
        /// <summary>
        /// Processed count over total, times 100, rounded by Convert.ToInt32 to the nearest
        /// integer. With 3 ids, one processed gives 33.33 and so 33, two give 66.67 and so 67,
        /// three give 100. No ids gives 0 instead of dividing by zero.
        /// </summary>
        private int GetPercentComplete()
        { 
            if(MessageList.Count > 0)
            { 
                double coefficient = Convert.ToDouble(GetProcessedCount())/Convert.ToDouble(MessageList.Count);
                coefficient = coefficient * 100;

                return Convert.ToInt32(coefficient);
            }
            return 0;
        }

        private int GetProcessedCount()
        { 
            return (Result.HoldCount + Result.SkipCount + Result.SuccessCount);
        }
        #endregion
    }
}
