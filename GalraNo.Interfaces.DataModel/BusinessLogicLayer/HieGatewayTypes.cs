using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Interfaces.BusinessLogicLayer
{
    public enum ConsentType
    {
    }

    public class CrossReferenceManager
    {
    }

    public class HieOnDemandDocumentRegistrationBo
    {
    }

    /// <summary>An agent's business logic layer, started before its transport's messages come in and stopped after.</summary>
    public interface IBusinessLogicLayer
    {
        void Start();

        void Stop();
    }

    /// <summary>Hands queue entries to an export agent's business logic layer, one batch at a time.</summary>
    public interface IQueueEntryNotifier
    {
        event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;

        event EventHandler<EventArgs> OnBatchComplete;
    }

    /// <summary>The queue entry that has become available.</summary>
    public class QueueEntryEventArgs : EventArgs
    {
        public QueueEntryEventArgs(GalraNo.Interfaces.DataModel.QueueEntry queueEntry)
        {
            QueueEntry = queueEntry;
        }

        public GalraNo.Interfaces.DataModel.QueueEntry QueueEntry { get; private set; }
    }

}
