/*
 * Supplies the message lists for a PING test by collecting PING messages from both the export and
 * the import collections of one database. The client list comes from the client database and the
 * server list from the server database. Both collections are read through the same connection
 * inside one using block, and each match is appended in read order.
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
	/// Summary description for PingMessagetUnitTest.
	/// </summary>
	public sealed class PingMessagetUnitTest : AutomatedTestBase
	{
		#region Constructor 

		public PingMessagetUnitTest (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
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
				GaldaRelExportMessageCollection	exports = new GaldaRelExportMessageCollection(db, 100);

				foreach (GaldaRelExportMessage export in exports)
				{
					if (export.Type == "PING")
						list.Add (export);
				}

				// Imports are appended after every matching export, so two PING exports and one
				// PING import give the list [export, export, import].
				GaldaRelImportMessageCollection	imports = new GaldaRelImportMessageCollection (db, 100);

				foreach (GaldaRelImportMessage import in imports)
				{
					if (import.Type == "PING")
						list.Add (import);
				}
			}

			return list;
		}

		protected override List<iGaldaRelMessage> CreateServerMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			// This is the same two-pass filter as the client side, with identical collection
			// arguments, run against the server connection.
			using (ClientDatabaseConnection db = this.GetServerDBConnection()) 
			{
				GaldaRelExportMessageCollection	exports = new GaldaRelExportMessageCollection(db, 100);

				foreach (GaldaRelExportMessage export in exports)
				{
					if (export.Type == "PING")
						list.Add (export);
				}

				GaldaRelImportMessageCollection	imports = new GaldaRelImportMessageCollection (db, 100);

				foreach (GaldaRelImportMessage import in imports)
				{
					if (import.Type == "PING")
						list.Add (import);
				}
			}

			return list;
		}


		#endregion
	}
}
