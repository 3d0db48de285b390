/*
 * Supplies the message lists for a PART_CCD test. Each side opens its own database connection,
 * reads the export collection and keeps rows whose type is exactly PART_CCD. The client passes 100
 * and the server 500 as the second collection argument; otherwise the two methods match.
 */
#region Using Directives

using System;
using System.Collections.Generic;

using GalraNo.GaldaRel.Data;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.Messages;

#endregion

namespace GalraNo.GaldaRel.MessageHandlers
{
	/// <summary>
	/// Summary description for PartialCCDHandlerUnitTest.
	/// </summary>
	public sealed class PartialCCDHandlerUnitTest : AutomatedTestBase
	{
		#region Constructor 

		public PartialCCDHandlerUnitTest (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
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

				foreach (GaldaRelExportMessage export in collection)
				{
					// The comparison is exact and case-sensitive; a database with no PART_CCD rows
					// yields an empty list, not null.
					if (export.Type == "PART_CCD")
						list.Add (export);
				}
			}

			return list;
		}

		protected override List<iGaldaRelMessage> CreateServerMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			// GetServerDBConnection is also typed as ClientDatabaseConnection, so both sides query
			// through the same connection class.
			using (ClientDatabaseConnection db = this.GetServerDBConnection()) 
			{
				GaldaRelExportMessageCollection	collection = new GaldaRelExportMessageCollection(db, 500);

				foreach (GaldaRelExportMessage export in collection)
				{
					if (export.Type == "PART_CCD")
						list.Add (export);
				}
			}

			return list;
		}


		#endregion
	}
}
