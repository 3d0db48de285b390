/*
 * Supplies the message lists for a BULK_CCD test. The client list holds outgoing export rows typed
 * BULK_CCD from the client database. The server list holds import rows typed BULK_CCDV2 from the
 * server database. Each override opens its own connection and keeps only the rows whose type
 * matches exactly.
 */
#region Using Directives

using System;
using System.Collections.Generic;

using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Messages;

#endregion

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// Summary description for BulkCCDHandlerV2UnitTest.
	/// </summary>
	public sealed class BulkCCDHandlerV2UnitTest : AutomatedTestBase
	{
		#region Constructor 

		public BulkCCDHandlerV2UnitTest (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
				: base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
		{
		}


		#endregion


		#region AutomatedTestBase Overrides 

		protected override List<iGaldaRelMessage> CreateClientMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			using (ClientDatabaseConnection db = this.GetClientDBConnection()) 
			{
				GaldaRelExportMessageCollection	collection = new GaldaRelExportMessageCollection(db, 100);

				foreach (GaldaRelExportMessage outgoing in collection)
				{
					// String == compares ordinally and case-sensitively, so rows typed bulk_ccd or
					// BULK_CCDV2 are skipped on this side.
					if (outgoing.Type == "BULK_CCD")
						list.Add (outgoing);
				}
			}

			return list;
		}

		protected override List<iGaldaRelMessage> CreateServerMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			using (ClientDatabaseConnection db = this.GetServerDBConnection()) 
			{
				GaldaRelImportMessageCollection	collection = new GaldaRelImportMessageCollection (db);

				foreach (GaldaRelImportMessage incoming in collection)
				{
					// Unlike the client side, this matches BULK_CCDV2; when nothing matches, an
					// empty list is returned, not null.
					if (incoming.Type == "BULK_CCDV2")
						list.Add (incoming);
				}
			}

			return list;
		}

		#endregion
	}
}
