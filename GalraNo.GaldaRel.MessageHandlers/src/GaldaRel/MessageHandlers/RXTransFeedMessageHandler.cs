/*
 * Registers the RXTRNSFEED message type for mail-order transaction feeds, deserialized as
 * ERXTransFeed. Server processing is overridden so the feed object saves itself to the database
 * with the service user account. It does not go through the base class's handling. Any failure is
 * passed to HandleException and reported as false.
 */
using System;
using GalraNo.GaldaRel.Engines;
using GalraNo.GaldaRel.Communication;
using GalraNo.GaldaRel.Communication.MessageTypes;
using GalraNo.Core;
using GalraNo.GaldaRel.REF;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;

using GalraNo.Data;
using GalraNo.LanteTo;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("RXTRNSFEED", "A008110D-5C45-4753-A286-0C88DAD7526A", "Mail-Order Transaction Feed", "Mail-Order Transaction Feed", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.eRx)]
    public class RXTransFeedMessageHandler : GalraNo.GaldaRel.Messages.MessageProcessorBase<ERXTransFeed>
    {
        public RXTransFeedMessageHandler(ref GalraNo.GaldaRel.Messages.iQueueProcessorConfig cfg, ref GalraNo.GaldaRel.Messages.iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Mail-Order Transfeed Upload")
        {
        }

        // We want to add our own twist on how we save this object
        protected override bool ServerMessageSpecificProcessing(GalraNo.NextMD.Data.ClientDatabaseConnection cdb)
        {
            bool bResult = true;
            try
            {
                // A null object means deserialization produced nothing. Throwing here routes that
                // case through the same catch as a failed save.
                if (m_GalraNoObject == null)
                    throw new System.Exception("Unable to Serialize Transfeed Object");
                // Cast through NGWebObject to get from the base field's type to ERXTransFeed.
                ERXTransFeed eRx = (ERXTransFeed)(NGWebObject)m_GalraNoObject;
                eRx.Save(cdb, m_ServiceUserAccount); // We want to save this directly into GalraNo and not the MessageRepository 
            }
            catch (Exception ex)
            {
                bResult = false;
                HandleException(ex, "ServerMessageSpecificProcessing");
            }
            return bResult;
        }
    }

}
