/*
 * Supplies the message lists for a PHR_DOC test by reading the export collections of the client
 * and server databases and keeping rows whose type is exactly PHR_DOC. Both sides read exports.
 * The two methods differ only in the connection they open and the second collection argument,
 * which is 100 on the client and 500 on the server.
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
	/// Summary description for PHRDocumentUnitTest
	/// </summary>
	public sealed class PHRDocumentUnitTest : AutomatedTestBase
	{
		#region Constructor 

		public PHRDocumentUnitTest (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
			: base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
		{
		}


		#endregion


		#region AutomatedTestBase Overrides 

		protected override List<iGaldaRelMessage> CreateClientMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			// The using block disposes the connection on exit, even when an exception is thrown,
			// so every row is read from the collection before the connection closes.
			using (ClientDatabaseConnection db = this.GetClientDBConnection()) 
			{
				GaldaRelExportMessageCollection	collection = new GaldaRelExportMessageCollection(db, 100);

				foreach (GaldaRelExportMessage export in collection)
				{
					if (export.Type == "PHR_DOC")
						list.Add (export);
				}
			}

			return list;
		}

		protected override List<iGaldaRelMessage> CreateServerMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			using (ClientDatabaseConnection db = this.GetServerDBConnection()) 
			{
				GaldaRelExportMessageCollection	collection = new GaldaRelExportMessageCollection(db, 500);

				foreach (GaldaRelExportMessage export in collection)
				{
					if (export.Type == "PHR_DOC")
						list.Add (export);
				}
			}

			return list;
		}


		#endregion
	}
}
