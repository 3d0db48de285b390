/*
 * Declares the portal message type that synchronizes person address records. It adds no behavior
 * of its own: MessageProcessorBase, typed with NGWebGrant as the payload, does all the processing.
 */
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;
using GalraNo.GaldaRel.Data;

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// Handles the GalraNo Patient Portal Person Address Message
	/// </summary>
	[MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)] 
	[MessageProcessorClass("NGADDRESS", "A008110D-5C45-4753-A286-0C88DAD7526A" , "Person Address Change","Synchronize Person Address Records", true )]
	public sealed class NGWebPersonAddressHandler : MessageProcessorBase<NGWebGrant>
	{
		public NGWebPersonAddressHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage) : base(ref cfg, ref msg, isPartOfBulkMessage, "Person Address Change") {}
	}
}
