using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Encounter;
using GalraNo.GaldaRel.Data;
using System.Data.SqlClient;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.MessageHandlers
{
	#region Synchronize Providers

	/// <summary>
	/// Synchronizes provider data
	/// </summary>
	[MessageProcessorClass("SYNC_PROV", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Provider Information", "Synchronizes Provider information with the client database", true)]
	[MessageProcessorClassCategory( MessageProcessorProductCategory.GaldaRel)]
	public class NGWebProviderUpload : MessageProcessorBase<GaldaRelProviderExtendedInfo>
	{

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public NGWebProviderUpload( ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage )
			: base( ref cfg, ref msg, isPartOfBulkMessage, "GaldaRel Provider Upload" )
		{ }

	}

	#endregion

}
