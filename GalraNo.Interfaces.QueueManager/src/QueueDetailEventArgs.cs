namespace GalraNo.Interfaces.QueueManager
{
    using System;
    using System.Collections.Generic;
    using Matching;
    using Contracts.Audit;

    /// <summary>
    /// EventArgs derived class with added fields specific to the
    /// QueueDetailEventHandler.  Events using this
    /// signature will pass extra infomation to the action listeners.
    /// </summary>        
    public class QueueDetailEventArgs : EventArgs
    {
        /// <summary>
        /// Constructor for the QueueDetailEventArgs.
        /// </summary>
        /// <param name="theQueueId">The Queue ID</param>
        /// <param name="theMessage">The original HL7</param>
        /// <param name="theMatch">The matching confidence indicator</param>
        /// <param name="theDataTrail">The data trail for the queue items</param>
        public QueueDetailEventArgs(
            string theQueueId,
            string theMessage,
            MatchType theMatch,
            List<ValueChange> theDataTrail)
        {
            // The values are stored as given, with no null checks. DataTrail is the caller's own
            // list, so changes through either reference are seen by both.
            Queue_ID = theQueueId;
            Message = theMessage;
            MatchingType = theMatch;
            DataTrail = theDataTrail;
        }

        /// <summary>
        /// The Holding Tank assigned message queue ID
        /// </summary>
        public string Queue_ID { get; set; }

        /// <summary>
        /// The full HL7 message for the queue ID
        /// </summary>
        public string Message { get; set; }

        /// <summary>
        /// The message match confidence
        /// </summary>
        public MatchType MatchingType { get; set; }

        /// <summary>
        /// The field and value list for the audit data trail
        /// </summary>
        public List<ValueChange> DataTrail { get; set; }
    }
}
