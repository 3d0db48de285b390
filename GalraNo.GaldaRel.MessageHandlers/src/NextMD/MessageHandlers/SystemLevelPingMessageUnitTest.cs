/*
 * Two test cases for PING_SYS messages, each giving AutomatedTestBase the messages it finds in a
 * client database and in a server database. Each Create method opens a connection and reads the
 * export and then the import message collections. It keeps only messages whose Type equals the
 * PING_SYS enum name, with export messages listed before import ones. The second case differs only
 * on the client side: before reading, it exports a system-level heartbeat for every system in the
 * client database.
 */
#region using...
using System;
using System.Collections.Generic;
using NGData = GalraNo.Data;
using GalraNo.NextMD.Messages;
using GalraNo.NextMD.Data;
#endregion

namespace GalraNo.NextMD.MessageHandlers
{	
	#region SystemLevelPingMessageUnitTest
	public sealed class SystemLevelPingMessageUnitTest : AutomatedTestBase
	{
		/// <summary>
		/// Adds no state of its own; all five arguments go straight to the base.
		/// </summary>
		public SystemLevelPingMessageUnitTest(GalraNo.GaldaRel.Data.OdbcDataSource clientDsn
			                                 , GalraNo.GaldaRel.Data.OdbcDataSource serverDsn
								, MessageHandler handler
								, iQueueProcessorConfig cfgServer
								, iQueueProcessorConfig cfgClient)
			: base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
		{
			
		}


		#region Client Side - CreateClientMessages
		protected override List<iNextMDMessage> CreateClientMessages()
		{
			NextMDExportMessageCollection export;
			NextMDImportMessageCollection import;
			List<iNextMDMessage> retMessages = new List<iNextMDMessage>();

			// The connection is disposed when this block ends, after both collections have been
			// read.
			using (ClientDatabaseConnection cdb = this.GetClientDBConnection())
			{
				export = new NextMDExportMessageCollection(cdb, 100);
				foreach (NextMDExportMessage export_message in export)
				{
					// Type is compared as a string against the enum member name, so a message
					// stored under any other spelling is left out.
					if (export_message.Type == TestHelper.eMessageTypes.PING_SYS.ToString())
					{
						retMessages.Add((iNextMDMessage)export_message);
					}
				}

				import = new NextMDImportMessageCollection(cdb, 100);
				foreach (NextMDImportMessage import_message in import)
				{
					if (import_message.Type == TestHelper.eMessageTypes.PING_SYS.ToString())
					{
						retMessages.Add((iNextMDMessage)import_message);
					}
				}
			}

			return retMessages;
		}
		#endregion

		#region Server Side - CreateServerMessages
		protected override List<iNextMDMessage> CreateServerMessages()
		{
			NextMDExportMessageCollection export;
			NextMDImportMessageCollection import;
			List<iNextMDMessage> retMessages = new List<iNextMDMessage>();

			// Same selection as the client side, but over the server connection, which is also
			// typed ClientDatabaseConnection.
			using (ClientDatabaseConnection cdb = this.GetServerDBConnection())
			{
				export = new NextMDExportMessageCollection(cdb, 100);
				foreach (NextMDExportMessage export_message in export)
				{
					if (export_message.Type == TestHelper.eMessageTypes.PING_SYS.ToString())
					{
						retMessages.Add((iNextMDMessage)export_message);
					}
				}

				import = new NextMDImportMessageCollection(cdb, 100);
				foreach (NextMDImportMessage import_message in import)
				{
					if (import_message.Type == TestHelper.eMessageTypes.PING_SYS.ToString())
					{
						retMessages.Add((iNextMDMessage)import_message);
					}
				}
			}
			return retMessages;
		}
		#endregion
	}
	#endregion
	
	#region SystemLevelPingMessageUnitTest2
	public sealed class SystemLevelPingMessageUnitTest2 : AutomatedTestBase
	{
		public SystemLevelPingMessageUnitTest2(GalraNo.GaldaRel.Data.OdbcDataSource clientDsn
			                                 , GalraNo.GaldaRel.Data.OdbcDataSource serverDsn
								, MessageHandler handler
								, iQueueProcessorConfig cfgServer
								, iQueueProcessorConfig cfgClient)
			: base(clientDsn, serverDsn, handler, cfgServer, cfgClient)
		{
			
		}


		#region Client Side - CreateClientMessages
		protected override List<iNextMDMessage> CreateClientMessages()
		{
			NextMDExportMessageCollection export;
			NextMDImportMessageCollection import;
			List<iNextMDMessage> retMessages = new List<iNextMDMessage>();
            NextMDSystemCollection systems;
			using (ClientDatabaseConnection cdb = this.GetClientDBConnection())
			{
				systems = new NextMDSystemCollection(cdb);
				foreach (NextMDSystem sys in systems)
				{
					// Each heartbeat gets new site info built from an empty string, the database
					// version and the data source name, plus the current system.
					CommServiceSystemLevelHeartBeat systemLevelHeartBeat = new CommServiceSystemLevelHeartBeat(new NextMDSiteInfo(string.Empty,cdb.DatabaseAttributes.Version.ToString(),cdb.DataSourceName), sys);
					// If setting the fixed test version throws, the catch sets UNKNOWN instead
					// before the export runs.
					try
					{
						systemLevelHeartBeat.SiteInfo.ClientVersion = "2.0.4.XX";
					}
					catch (System.Exception)
					{
						systemLevelHeartBeat.SiteInfo.ClientVersion = "UNKNOWN";
					}
                    // The export happens before the collections below are read, so any message it
                    // stores with Type PING_SYS is in this call's result.
                    systemLevelHeartBeat.Export(cdb, new GalraNo.GaldaRel.Practice.ServiceUserAccount());
				}

				export = new NextMDExportMessageCollection(cdb, 100);
				foreach (NextMDExportMessage export_message in export)
				{
					if (export_message.Type == TestHelper.eMessageTypes.PING_SYS.ToString())
					{
						retMessages.Add((iNextMDMessage)export_message);
					}
				}

				import = new NextMDImportMessageCollection(cdb, 100);
				foreach (NextMDImportMessage import_message in import)
				{
					if (import_message.Type == TestHelper.eMessageTypes.PING_SYS.ToString())
					{
						retMessages.Add((iNextMDMessage)import_message);
					}
				}
			}

			return retMessages;
		}
		#endregion

		#region Server Side - CreateServerMessages
		/// <summary>
		/// Identical to the first case's server side; only the client side adds heartbeats.
		/// </summary>
		protected override List<iNextMDMessage> CreateServerMessages()
		{
			NextMDExportMessageCollection export;
			NextMDImportMessageCollection import;
			List<iNextMDMessage> retMessages = new List<iNextMDMessage>();

			using (ClientDatabaseConnection cdb = this.GetServerDBConnection())
			{
				export = new NextMDExportMessageCollection(cdb, 100);
				foreach (NextMDExportMessage export_message in export)
				{
					if (export_message.Type == TestHelper.eMessageTypes.PING_SYS.ToString())
					{
						retMessages.Add((iNextMDMessage)export_message);
					}
				}

				import = new NextMDImportMessageCollection(cdb, 100);
				foreach (NextMDImportMessage import_message in import)
				{
					if (import_message.Type == TestHelper.eMessageTypes.PING_SYS.ToString())
					{
						retMessages.Add((iNextMDMessage)import_message);
					}
				}
			}
			return retMessages;
		}
		#endregion
	}
	#endregion
}
