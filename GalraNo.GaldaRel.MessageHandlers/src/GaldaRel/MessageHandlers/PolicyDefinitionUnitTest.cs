/*
 * Supplies the message lists for a POLICYUPLD test by gathering POLICYUPLD messages from the
 * export and import collections of a database. The client list comes from the client database and
 * the server list from the server database. The result is a single mixed list typed as
 * iGaldaRelMessage, holding both export and import message objects.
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
	/// Summary description for PolicyDefinitionUnitTest.
	/// </summary>
	public sealed class PolicyDefinitionUnitTest : AutomatedTestBase
	{
		#region Constructor 

		public PolicyDefinitionUnitTest (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
			: base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
		{
		}


		#endregion


		#region AutomatedTestBase Overrides 

		protected override List<iGaldaRelMessage> CreateClientMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			// The connection is disposed when the using block ends, even on an exception, so both
			// collections must be read inside it.
			using (ClientDatabaseConnection db = this.GetClientDBConnection()) 
			{
				GaldaRelExportMessageCollection	exports = new GaldaRelExportMessageCollection(db, 100);

				foreach (GaldaRelExportMessage export in exports)
				{
					if (export.Type == "POLICYUPLD")
						list.Add (export);
				}

				GaldaRelImportMessageCollection	imports = new GaldaRelImportMessageCollection (db, 100);

				foreach (GaldaRelImportMessage import in imports)
				{
					if (import.Type == "POLICYUPLD")
						list.Add (import);
				}
			}

			return list;
		}

		protected override List<iGaldaRelMessage> CreateServerMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			// With no POLICYUPLD rows in either collection, the method returns an empty list;
			// matches are added as read, with no de-duplication.
			using (ClientDatabaseConnection db = this.GetServerDBConnection()) 
			{
				GaldaRelExportMessageCollection	exports = new GaldaRelExportMessageCollection(db, 100);

				foreach (GaldaRelExportMessage export in exports)
				{
					if (export.Type == "POLICYUPLD")
						list.Add (export);
				}

				GaldaRelImportMessageCollection	imports = new GaldaRelImportMessageCollection (db, 100);

				foreach (GaldaRelImportMessage import in imports)
				{
					if (import.Type == "POLICYUPLD")
						list.Add (import);
				}
			}

			return list;
		}


		#endregion
	}
}
