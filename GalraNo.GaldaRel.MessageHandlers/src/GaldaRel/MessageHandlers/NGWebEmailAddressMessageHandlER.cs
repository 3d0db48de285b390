using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Guardian;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// This class handles the GalraNo Patient Portal Requests to sync or update
	/// Person Email Addresses.
	/// </summary>
	[MessageProcessorClassCategory(MessageProcessorProductCategory.PatientPortal)] 
	[MessageProcessorClass("NGEMAIL", "A008110D-5C45-4753-A286-0C88DAD7526A" , "Person Email Address Change","Synchronize Person Email Address Records", true )]
	public sealed class NGWebEmailAddressMessageHandler : MessageProcessorBase<NGWebEmailAddress>
	{
		/// <summary>
		/// Only a constructor is declared. Processing of NGWebEmailAddress messages comes entirely
		/// from MessageProcessorBase under the "Person Email Address Change" name.
		/// </summary>
		public NGWebEmailAddressMessageHandler(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage) : base(ref cfg, ref msg, isPartOfBulkMessage, "Person Email Address Change") {}
	}
}
