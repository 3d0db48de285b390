/*
 * Registers the RXPRVUPL message type for mail-order provider upload feeds and binds it to
 * LanteToProvider objects. It overrides nothing, so parsing and processing are all left to
 * MessageProcessorBase.
 */
using GalraNo.GaldaRel.Engines;
using GalraNo.Core;
using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.MessageHandlers
{
    /// <summary>
    /// Upload feed with no custom handling; the base class processes LanteToProvider objects.
    /// </summary>
    [MessageProcessorClass("RXPRVUPL", "A008110D-5C45-4753-A286-0C88DAD7526A", "Mail-Order Provider Upload Feed", "Mail-Order Provider Upload Feed", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.eRx)]
    public class RXProviderUpload : GalraNo.GaldaRel.Messages.MessageProcessorBase<GaldaRel.Practice.LanteToProvider>
    {
        /// <summary>
        /// Only passes the configuration, message and display name through to the base.
        /// </summary>
        public RXProviderUpload(ref GalraNo.GaldaRel.Messages.iQueueProcessorConfig cfg, ref GalraNo.GaldaRel.Messages.iGaldaRelMessage msg, bool isPartOfBulkMessage)
            : base(ref cfg, ref msg, isPartOfBulkMessage, "Mail-Order Provider Upload")
        {
        }
    }
}
