using GalraNo.GaldaRel.CommServiceObjs;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using System;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Handle messages for which we don't have processors registered...
    /// NOTE - this class has no attribute - like will get an error
    /// if one tries to register for a PING
    /// </summary>
    public sealed class UnknownMessage : MessageProcessorBase<NGWebObject>
    {
        /// <summary>
        /// Used as a fallback for types with no registered processor. It has no
        /// MessageProcessorClass attribute, so it is never registered for a type.
        /// </summary>
        public UnknownMessage(ref iQueueProcessorConfig cfg, 
            ref iGaldaRelMessage msg, Boolean isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Unknown Message")
        {
        }

        /// <summary>
        /// Always fails and puts the type name and message id in m_LastErrorMessage, so the caller
        /// can report it.
        /// </summary>
        protected override Boolean ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            Boolean success = false;
            m_LastErrorMessage = string.Format("Unable to process unknown message type '{0}', mesage_id {1}", m_MessageTypeName, MessageHeader.Id);
            return success;
        }

        /// <summary>
        /// The client side fails in the same way, with the same message.
        /// </summary>
        protected override Boolean ClientMessageSpecificProcessing(ClientDatabaseConnection cdb)
        {
            Boolean success = false;
            m_LastErrorMessage = string.Format("Unable to process unknown message type '{0}', mesage_id {1}", m_MessageTypeName, MessageHeader.Id);
            return success;
        }
    } // end class
} // end namespace
