using System;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Data;
using System.Security.Principal;
using GalraNo.GaldaRel.Faults;
using GalraNo.GaldaRel.Engines;
using GalraNo.Core.Logging;
namespace GalraNo.GaldaRel.MessageHandlers
{
    [GalraNo.GaldaRel.Attributes.MessageProcessorClass("ADD_NOTE", "A008110D-5C45-4753-A286-0C88DAD7526A", "Remotely adding object note", "Creating Note/Comment generated on Server side", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
    public sealed class AddObjectNoteRemotely
        : MessageProcessorBase<GaldaRelObjectNote> 
    {
        /// <summary>
        /// Uses the default processing of the base class for a GaldaRelObjectNote created on the
        /// server. The constructor only traces the message id.
        /// </summary>
        public AddObjectNoteRemotely(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Remotely adding object note")
        {
            GalraNo.Core.Logging.Logger.Trace(Configuration.LogTargetName, string.Format("Transferring Patient Portal Object Note , message id: {0}", msg.Id));
        }
    }
}
