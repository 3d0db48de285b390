/*
 * Registers a PRACT_IMH message processor over a collection of practice IMH complaints. The class
 * overrides just the server-side step, which returns true without calling the base, so all other
 * handling comes from MessageProcessorBase.
 */
using System.Collections.Generic;
using GalraNo.GaldaRel.Communications;
using GalraNo.GaldaRel.Messages;
using GalraNo.Core.Logging;
using GalraNo.GaldaRel.Data;
using GalraNo.Data;
using GalraNo.GaldaRel.Interfaces;
using GalraNo.GaldaRel.InstantMedicalHistory;
using GalraNo.GaldaRel.Attributes;

namespace GalraNo.GaldaRel.MessageHandlers
{
	[MessageProcessorClass("PRACT_IMH", "A008110D-5C45-4753-A286-0C88DAD7526A", "Practice IMH", "Syncs a Practice's IMH subset", true)]
	[MessageProcessorClassCategory(MessageProcessorProductCategory.GaldaRel)]
	public sealed class IMHSyncPracticeComplaintList : MessageProcessorBase<NGWebIMHPracticeComplaintCollection>
	{

		/// <summary>
		/// The caller's configuration and message are passed to the base by reference, along with a
		/// fixed description string.
		/// </summary>
		public IMHSyncPracticeComplaintList(ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage)
			: base(ref cfg, ref msg, isPartOfBulkMessage, "IMH Sync Practice Complaint List")
		{
		}

		/// <summary>
		/// Success is reported at once, and base.ServerMessageSpecificProcessing is never reached.
		/// </summary>
		protected override bool ServerMessageSpecificProcessing(ClientDatabaseConnection cdb)
		{
			bool retVal = true;

			return retVal;
		}
	}
}
