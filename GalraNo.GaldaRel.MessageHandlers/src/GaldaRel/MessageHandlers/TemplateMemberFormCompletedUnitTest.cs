/*
 * Supplies the message lists for a TMP_MBR_C test. Each method opens one database connection,
 * walks its export collection and then its import collection, and appends every message whose type
 * is exactly TMP_MBR_C. The client method reads the client database and the server method the
 * server database, and both pass 100 as the second argument to each collection.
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
	/// Summary description for TemplateMemberFormCompletedUnitTest.
	/// </summary>
	public sealed class TemplateMemberFormCompletedUnitTest : AutomatedTestBase
	{
		#region Constructor 

		/// <summary>
		/// Passes all five arguments to the base constructor unchanged and adds no fields.
		/// </summary>
		public TemplateMemberFormCompletedUnitTest (OdbcDataSource clientDsn, OdbcDataSource serverDsn, MessageHandler handler, iQueueProcessorConfig cfgServer, iQueueProcessorConfig cfgClient) 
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
					if (export.Type == "TMP_MBR_C")
						list.Add (export);
				}

				GaldaRelImportMessageCollection	imports = new GaldaRelImportMessageCollection (db, 100);

				foreach (GaldaRelImportMessage import in imports)
				{
					// The import pass runs after the export pass, so matching imports always
					// follow matching exports in the returned list.
					if (import.Type == "TMP_MBR_C")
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
					// The comparison is ordinal and case-sensitive, so tmp_mbr_c would not match.
					if (export.Type == "TMP_MBR_C")
						list.Add (export);
				}

				GaldaRelImportMessageCollection	imports = new GaldaRelImportMessageCollection (db, 100);

				foreach (GaldaRelImportMessage import in imports)
				{
					if (import.Type == "TMP_MBR_C")
						list.Add (import);
				}
			}

			return list;
		}


		#endregion
	}
}
