/*
 * Describes a queue message: a read-only queue id, the original and modified IREM text, the
 * external message, its QueueEntryState state, its type, the linked person Guid and comments. The
 * queue id is get-only here, and IMessageRow adds a setter.
 */
using GalraNo.Interfaces.Common;

namespace GalraNo.Interfaces.QueueManager.Contracts.Core
{
    public interface IMessage
    {
        string QueueId { get; }
        string OriginalIREM
        {
            get;
            set;
        }
        string ModifiedIREM
        {
            get;
            set;
        }
        string ExternalMessage
        {
            get;
            set;
        }
        
        QueueEntryState.State State
        {
            get;
            set;
        }
        string Type
        {
            get;
            set;
        }
        System.Guid PersonId
        {
            get;
            set;
        }
        string Comments
        {
            get;
            set;
        }
    }
}
