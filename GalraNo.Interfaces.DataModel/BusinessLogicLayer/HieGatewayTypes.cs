using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Interfaces.BusinessLogicLayer
{
    public enum ConsentType
    {
    }

    public partial class CrossReferenceManager
    {
    }

    /// <summary>An agent's business logic: started with its agent, stopped with it.</summary>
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

    /// <summary>A queue entry ready for an export agent.</summary>
    public class QueueEntryEventArgs : EventArgs
    {
        public QueueEntryEventArgs(GalraNo.Interfaces.DataModel.QueueEntry queueEntry)
        {
            QueueEntry = queueEntry;
        }

        public GalraNo.Interfaces.DataModel.QueueEntry QueueEntry { get; private set; }
    }

    /// <summary>Raised where one document id has more than one on-demand registration.</summary>
    public class MultipleOnDemandRegistrationException : System.Exception
    {
        public MultipleOnDemandRegistrationException(string message)
            : base(message)
        {
        }
    }
}

namespace GalraNo.Interfaces.Common
{
    /// <summary>The on-demand document registration an export agent made.</summary>
    public class HieOnDemandDocumentRegistrationBo
    {
    }
}
