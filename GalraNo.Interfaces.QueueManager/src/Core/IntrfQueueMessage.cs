/*
 * Plain IMessage implementation for one interface queue entry. It holds the queue id, the original
 * and modified IREM text, the external message, state, type, person and comments, and the matchers
 * read and change these fields in place.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.IREM;

namespace GalraNo.Interfaces.QueueManager.Core
{
    public class IntrfQueueMessage : IMessage
    {
        public IntrfQueueMessage()
        {
            // The four text fields start as empty strings rather than null, and PersonId starts as
            // Guid.Empty; Type and Comments stay null until someone sets them.
            QueueId = string.Empty;
            OriginalIREM = string.Empty;
            ModifiedIREM = string.Empty;
            ExternalMessage = string.Empty;
            PersonId = Guid.Empty;
        }

        public string QueueId { get; set; }

        public string OriginalIREM { get; set; }

        public string ModifiedIREM { get; set; }

        public string ExternalMessage { get; set; }

        public QueueEntryState.State State { get; set; }

        public string Type { get; set; }

        public Guid PersonId { get; set; }

        public string Comments { get; set; }
    }
}
