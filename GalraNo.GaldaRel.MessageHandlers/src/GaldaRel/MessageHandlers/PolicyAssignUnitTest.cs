/*
 * Supplies the message lists for a POLICYASGN test. Each side opens its database connection once
 * and collects POLICYASGN messages from both its export collection and its import collection into
 * one list. The client and server methods differ only in which connection they open.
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
	/// Summary description for PolicyAssignUnitTest.
	/// </summary>
	public sealed class PolicyAssignUnitTest : AutomatedTestBase
	{
		#region Constructor 

		public PolicyAssignUnitTest (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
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
					// Only the exact string POLICYASGN matches; other types in the same collection
					// are skipped without error.
					if (export.Type == "POLICYASGN")
						list.Add (export);
				}

				// The imports are read in the same using block, after the export loop, so exports
				// always come first in the list. Three matching exports and two matching imports
				// give five entries, with the exports at positions 0 to 2.
				GaldaRelImportMessageCollection	imports = new GaldaRelImportMessageCollection (db, 100);

				foreach (GaldaRelImportMessage import in imports)
				{
					if (import.Type == "POLICYASGN")
						list.Add (import);
				}
			}

			return list;
		}

		protected override List<iGaldaRelMessage> CreateServerMessages ()
		{
			List<iGaldaRelMessage>	list = new List<iGaldaRelMessage>();

			using (ClientDatabaseConnection db = this.GetServerDBConnection()) 
			{
				GaldaRelExportMessageCollection	exports = new GaldaRelExportMessageCollection(db, 100);

				foreach (GaldaRelExportMessage export in exports)
				{
					if (export.Type == "POLICYASGN")
						list.Add (export);
				}

				GaldaRelImportMessageCollection	imports = new GaldaRelImportMessageCollection (db, 100);

				foreach (GaldaRelImportMessage import in imports)
				{
					if (import.Type == "POLICYASGN")
						list.Add (import);
				}
			}

			return list;
		}


		#endregion
	}
}
