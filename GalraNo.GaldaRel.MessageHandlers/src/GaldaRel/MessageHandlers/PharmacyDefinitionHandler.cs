/*
 * Maps PHAR-UPLD messages to a processor for PharmacyDefinition payloads; it overrides nothing, so
 * all client and server handling comes from MessageProcessorBase.
 */
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Practice;

namespace GalraNo.GaldaRel.MessageHandlers
{
    [MessageProcessorClass("PHAR-UPLD", "A008110D-5C45-4753-A286-0C88DAD7526A", "Pharmacy Upload", "Pharmacy DefinitionUpload to Patient Portal WebSite", true)]
    [MessageProcessorClassCategory(MessageProcessorProductCategory.CollateCommunications)]
    public class PharmacyDefinitionHandler : MessageProcessorBase<PharmacyDefinition>
    {
		/// <summary>
		/// Only supplies the display name "Pharmacy Definition Upload", which differs from the
		/// attribute's "Pharmacy Upload".
		/// </summary>
		public PharmacyDefinitionHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
           : base(ref cfg, ref msg, isPartOfBulkMessage, "Pharmacy Definition Upload")
        {
        } // end constructor
    } // end class
} // end namespace
