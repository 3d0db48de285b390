using GalraNo.GaldaRel.Practice;
using GalraNo.GaldaRel.Encounter;
using GalraNo.GaldaRel.Data;
using System.Data.SqlClient;
using GalraNo.GaldaRel.Attributes;
using GalraNo.GaldaRel.Messages;

namespace GalraNo.GaldaRel.MessageHandlers
{
	#region Synchronize Enterprise

	/// <summary>
	/// Synchronizes enterprise data
	/// </summary>
	[MessageProcessorClass( "SYNC_ENT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Enterprise Information", "Synchronizes Enterprise information with the client database", true )]
	[MessageProcessorClassCategory( MessageProcessorProductCategory.GaldaRel )]
	[MessageProcessorClass( "SYNC_ENTER", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Enterprise Information", "Synchronizes Enterprise information with the client database", true )]
	[MessageProcessorClassCategory( MessageProcessorProductCategory.GaldaRel )]
	public sealed class EnterpriseUpdate : MessageProcessorBase<GaldaRelEnterprise>
	{

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public EnterpriseUpdate( ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage )
			: base( ref cfg, ref msg, isPartOfBulkMessage, "Enterprise Record Upload" )
		{ }

	}

	#endregion


	#region Synchronize Locations

	/// <summary>
	/// Synchronizes location data
	/// </summary>
	[MessageProcessorClass( "SYNC_LOCS", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Location Information", "Synchronizes Location information with the client database", true )]
	[MessageProcessorClassCategory( MessageProcessorProductCategory.GaldaRel )]
	public sealed class LocationUpdate : MessageProcessorBase<GaldaRelLocation>
	{

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public LocationUpdate( ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage )
			: base( ref cfg, ref msg, isPartOfBulkMessage, "Location Record Upload" )
		{ }

	}

	#endregion

	#region Synchronize Practices

	/// <summary>
	/// Synchronizes practice data
	/// </summary>
	[MessageProcessorClass( "SYNC_PRACT", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize Practice Information", "Synchronizes Practice information with the client database", true )]
	[MessageProcessorClassCategory( MessageProcessorProductCategory.GaldaRel )]
	public sealed class PracticeUpdate : MessageProcessorBase<GaldaRelPractice>
	{

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public PracticeUpdate( ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage )
			: base( ref cfg, ref msg, isPartOfBulkMessage, "Practice Record Upload" )
		{ }


#if !ED
		/// <summary>
		/// Custom message processing for this message handler
		/// </summary>
		/// <param name="cdb"></param>
		/// <returns></returns>
		protected override bool ServerMessageSpecificProcessing( GalraNo.NextMD.Data.ClientDatabaseConnection cdb )
		{
			bool retVal = base.ServerMessageSpecificProcessing( cdb );

			if( retVal == true )
			{
				// Add the database version from the sending client.
				m_GalraNoObject.NxVersion = this.MessageHeader.SiteInfo.DBVersion;
			}

			return retVal;
		}
#endif

	}

	#endregion


	#region Synchronize Systems


	/// <summary>
	/// Synchronizes system data
	/// </summary>
	[MessageProcessorClass( "SYNC_SYS", "A008110D-5C45-4753-A286-0C88DAD7526A", "Synchronize System Information", "Synchronizes System information with the client database", true )]
	[MessageProcessorClassCategory( MessageProcessorProductCategory.GaldaRel )]
	public sealed class SystemUpdate : MessageProcessorBase<GaldaRelSystem>
	{

		/// <summary>
		/// Constructor
		/// </summary>
		/// <param name="cfg"></param>
		/// <param name="msg"></param>
		/// <param name="isPartOfBulkMessage"></param>
		public SystemUpdate( ref iQueueProcessorConfig cfg, ref iGaldaRelMessage msg, bool isPartOfBulkMessage )
			: base( ref cfg, ref msg, isPartOfBulkMessage, "System Record Upload" )
		{ }

	}

	#endregion
}
