/*
 * Holds the settings of the retail escalation queue processor and stores them in the
 * surescripts_config table as config_id/config_value rows. The database constructor reads every
 * row and passes each pair to AssignItemValue, which copies six known keys into fields or base
 * properties and ignores the rest. Save writes the base settings, then upserts only the
 * ENABLE_ESCALATION row through SaveValue. SetDefaultValues fills the credentials, the export URL
 * and the server proxy address from assembly settings when they are empty, choosing production or
 * test keys by the data source. Most properties are hidden from the property grid with
 * Browsable(false); PollingPeriod and LogArchiveDirectory stay visible.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Data;

using GalraNo.NextMD;
using GalraNo.NextMD.Attributes;
using GalraNo.NextMD.Contracts;
using GalraNo.NextMD.Data;
using GalraNo.NextMD.Messages;

using GalraNo.Data;

namespace GalraNo.SureScripts.Plugins.Escalation
{
    /// <summary>
    /// Configuration class for SureScriptsERXEscalationQueue, which names it in its
    /// QueueProcessorConfigClassAttribute and builds it from the same data source.
    /// </summary>
    [Serializable]
	[GlobalizedCategoryAttribute( "CategoryRetail", typeof(SureScriptsERXEscalationConfig), "SureScriptsERX.Properties.Resources" )]
	[GlobalizedDescriptionAttribute( "DescriptionRetailEscalation", typeof(SureScriptsERXEscalationConfig), "SureScriptsERX.Properties.Resources" )]
	[GlobalizedNameAttribute( "NameRetailEscalation", typeof(SureScriptsERXEscalationConfig), "SureScriptsERX.Properties.Resources" )]
	[LegacyGlobalizedNameAttribute( "LegacyNameRetailEscalation", typeof(SureScriptsERXEscalationConfig), "SureScriptsERX.Properties.Resources" )]
	[QueueProcessorMinDBVersionAttribute( "5.5.27.1" )]
	public class SureScriptsERXEscalationConfig : QueueProcessorConfigClient
	{
		private string			msUsername = String.Empty;
		private string			msPassword = String.Empty;
		private string			msSiteID = String.Empty;
		private string			msAccountID = String.Empty;
		private string			msPortalID = String.Empty;
		private string			msImportUrl = String.Empty;
		private string			msExportUrl = String.Empty;
		private string			msProxyAddress = String.Empty;
		private string			msServerProxyAddress = String.Empty;
		/// <summary>
		/// Default web service timeout; AssignItemValue restores this 60000 when the stored value
		/// does not parse as an integer.
		/// </summary>
		private int				miWebServiceTimeout = 60000;
		private bool			mbTestMode = false;
		private ProcessorLog EscalationLog = new ProcessorLog();
		
		public SureScriptsERXEscalationConfig( OdbcDataSource dsn, string instanceName )
			: base( dsn, SureScriptsERX.Properties.Resources.NameRetailEscalation, instanceName, false )
		{
			// Load failures are logged and handed to the exception handler but not rethrown, so
			// the object is still built, keeping initializer defaults plus any rows assigned
			// before the failure.
			try
			{
				using ( ClientDatabaseConnection cdb = ProcessorUtility.OpenDBConnection( dsn, "Retail Escalation Queue", EnableLogFile ) ) 
				{
					// Reads the whole table, where each row is a config_id key with its
					// config_value; rows whose key AssignItemValue does not recognize are skipped.
					string sSQL = "SELECT config_value, config_id FROM surescripts_config";
					
					IDataReader dr = cdb.Query( sSQL, CommandBehavior.Default );
					while ( dr.Read() )
					{
						AssignItemValue( dr[ "config_id" ].ToString(), dr[ "config_value" ].ToString() );
					}
					dr.Close();
					dr.Dispose();
				} 
			}
			catch(Exception e)
			{
				EscalationLog.CatchHandler(e, "SureScriptsERXEscalationConfig()");
				GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(e);
			}
		}

		/// <summary>
		/// Loads from the database with an empty instance name.
		/// </summary>
		public SureScriptsERXEscalationConfig(OdbcDataSource dsn)
			: this(dsn, "")
		{

		}

		/// <summary>
		/// Reads nothing from the database, so every field keeps its initializer value.
		/// </summary>
		public SureScriptsERXEscalationConfig()
		{
		}

		/// <summary>
		/// Saves the base settings first, then the enabled flag inside a TransactionalBlock that is
		/// completed only after SaveValue succeeds; any failure propagates as an exception, so a
		/// returned value is always true.
		/// </summary>
		public override bool Save( ref ClientDatabaseConnection cdb )
		{
			bool bRet = true;

			try
			{
				base.Save(ref cdb);
				using (TransactionalBlock tb = new TransactionalBlock(cdb))
				{
					// Enabled.ToString() gives "True" or "False", which AssignItemValue reads back
					// with a case-insensitive compare against "TRUE".
					SaveValue( ref cdb, "ENABLE_ESCALATION", Enabled.ToString() );
					// save the DB record
					tb.Complete();
				}
			} 
			catch( Exception e )
			{
				bRet = false;
				throw e;
			}

			return bRet;
		}

		/// <summary>
		/// Upserts one config row: a null value becomes empty and the value is trimmed, so "  abc "
		/// is stored as "abc".
		/// </summary>
		private void SaveValue( ref ClientDatabaseConnection cdb, string ConfigID, string ConfigValue )
		{
			if( ConfigValue == null )
			{
				ConfigValue = String.Empty;
			}

			string sUpdateSQL = "update surescripts_config set config_value = @configvalue where config_id = @configid";
			string sInsertSQL = " insert into surescripts_config (config_id, config_value, created_by, create_timestamp, modified_by, modify_timestamp) values (@configid, @configvalue, 0, getdate(), 0, getdate())";

			SmartParam[] parameters = new SmartParam[]
			{
				new SmartParam( "@configid", ConfigID ),
				new SmartParam( "@configvalue", ConfigValue.Trim() )
			};

			// An update that touches no row means the key is new, so the same parameters are
			// reused for an insert with user 0 and the server's current time in the audit columns.
			int iRecsAffected = cdb.ExecuteNonQuery( sUpdateSQL, parameters );
			if( iRecsAffected == 0 )
			{
				//this is an insert record
				cdb.ExecuteNonQuery( sInsertSQL, parameters );
			}
		}

		/// <summary>
		/// Matches the key case-insensitively against six known names and stores the value; any
		/// other key returns false, a result the constructor ignores. Username, Password,
		/// AccountID, PortalID, ImportUrl and TestMode have no key here, so the table does not load
		/// them.
		/// </summary>
		private bool AssignItemValue( string Item, string Value )
		{
			if( String.Compare( Item, "SS_MSG_EXPORT_URL", true ) == 0 )
			{
				msExportUrl = Value;
				return true;
			}
			
			if( String.Compare( Item, "ENABLE_ESCALATION", true ) == 0 )
			{
				// Any value other than TRUE in any letter case, including an empty one, disables
				// escalation.
				Enabled = ( String.Compare( Value, "TRUE", true ) == 0 );
				return true;
			}
			
			if( String.Compare( Item, "PROXY_ADDRESS", true ) == 0 )
			{
				// Goes through the overridden ProxyServerAddress property, which writes
				// msProxyAddress.
				ProxyServerAddress = Value;
				return true;
			}
			
			if( String.Compare( Item, "SERVICE_PROXY_ADDRESS", true ) == 0 )
			{
				msServerProxyAddress = Value;
				return true;
			}
			
			if( String.Compare( Item, "WEB_SERVICE_TIMEOUT", true ) == 0 )
			{
				// TryParse sets the field to 0 on failure, so it is reset: "abc" yields 60000,
				// while "30000" yields 30000.
				if ( Int32.TryParse( Value, out miWebServiceTimeout ) == false )
					miWebServiceTimeout = 60000;

				return true;
			}

			if( String.Compare( Item, "SITE_ID", true ) == 0 )
			{
				msSiteID = Value;
				return true;
			}
			
			return false;
		}

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("Retail Site ID")]
		public string SiteID
		{
			get { return msSiteID; }
			set { msSiteID = value; }
		} 
		
		/// <summary>
		/// One of the few settings left visible in the property grid; it only forwards to the base
		/// polling period.
		/// </summary>
		[ Browsable( true ) ]
		[ Category( "Message Processing" ) ]
		[ Description( "Interval for polling (in seconds)" ) ]
		public override long PollingPeriod
		{
			get { return ( base.PollingPeriod ); }
			set { base.PollingPeriod = value; }
		}

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("GalraNo URL for downloading messages.")]
		public string ImportUrl
		{
			get { return msImportUrl; }
			set { msImportUrl = value; }
		} 

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("GalraNo URL for posting messages.")]
		public string ExportUrl
		{
			get { return msExportUrl; }
			set { msExportUrl = value; }
		} 

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("Retail username for sending messages.")]
		[PasswordPropertyText(true)]
		public string Username
		{
			get { return msUsername; }
			set { msUsername = value; }
		} 

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("Retail password for sending messages.")]
		[PasswordPropertyText(true)]
		public string Password
		{
			get { return msPassword; }
			set { msPassword = value; }
		} 

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("Retail account for posting messages.")]
		public string AccountID
		{
			get { return msAccountID; }
			set { msAccountID = value; }
		} 

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("Retail portal for posting messages.")]
		public string PortalID
		{
			get { return msPortalID; }
			set { msPortalID = value; }
		} 

		/// <summary>
		/// Overrides the base property with a local field, so code reading ProxyServerAddress
		/// through the virtual property gets the value loaded from PROXY_ADDRESS.
		/// </summary>
		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("Client proxy address.")]
		public override string ProxyServerAddress
		{
			get { return msProxyAddress; }
			set { msProxyAddress = value; }
		} 

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("ZENDAVO proxy address.")]
		public string ServerProxyServerAddress
		{
			get { return msServerProxyAddress; }
			set { msServerProxyAddress = value; }
		}

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("Web Service Timeout.")]
		public int WebServiceTimeout
		{
			get { return miWebServiceTimeout; }
			set { miWebServiceTimeout = value; }
		}

		[Browsable(false)]
		[Category("Retail Message Processing")]
		[Description("Send Retail administration messages in test mode.")]
		public bool TestMode
		{
			get { return mbTestMode; }
			set { mbTestMode = value; }
		}

		#region hide our NA items
		[Browsable(false)]
		public override bool EnableFileWatcher
		{
			get { return base.EnableFileWatcher; }
			set { base.EnableFileWatcher = value; }
		}
		[Browsable(false)]
		public override long MaxRecordsPerCycle
		{
			get { return ( base.MaxRecordsPerCycle ); }
			set { base.MaxRecordsPerCycle = value; }
		}
		[Browsable(false)]
		public override string ServerAddress
		{
			get { return base.ServerAddress; }
			set { base.ServerAddress = value; }
		}
		[Browsable(false)]
		public override string ServerDBProfile
		{
			get { return base.ServerDBProfile; }
			set { base.ServerDBProfile = value; }
		}
		[Browsable(false)]
		public override enumCertificateTypes SSLCertificateLocation
		{
			get { return base.SSLCertificateLocation; }
			set { base.SSLCertificateLocation = value; }
		}
		[Browsable(false)]
		public override string SSLCertificateName
		{
			get { return base.SSLCertificateName; }
			set { base.SSLCertificateName = value; }
		}
		[Browsable(false)]
		public override string TCPIPPortNumber
		{
			get { return base.TCPIPPortNumber; }
			set { base.TCPIPPortNumber = value; }
		}
		[Browsable(false)]
		public override int InterMessageDelay
		{
			get { return base.InterMessageDelay; }
			set { base.InterMessageDelay = value; }
		}
		[Browsable(false)]
		public override string LogDirectory
		{
			get { return base.LogDirectory; }
			set { base.LogDirectory = value; }
		}
		[Browsable(false)]
		public override int LoggingEventThreshold
		{
			get { return base.LoggingEventThreshold; }
			set { base.LoggingEventThreshold = value; }
		}
		[Browsable(false)]
		public override int MaxProcessingAttempts
		{
			get { return base.MaxProcessingAttempts; }
			set { base.MaxProcessingAttempts = value; }
		}
		/// <summary>
		/// Unlike the rest of this region it stays visible, and the queue constructors copy it into
		/// ProcessorUtility.
		/// </summary>
		[Browsable( true )]
		public override string LogArchiveDirectory
		{
			get { return base.LogArchiveDirectory; }
			set { base.LogArchiveDirectory = value; }
		}
		/// <summary>
		/// Pinned to PollingIntervalNone: the getter ignores the stored value and the setter
		/// discards its argument.
		/// </summary>
		[Browsable(false)]
		public override PollingInterval Interval
		{
			get { return ( PollingInterval.PollingIntervalNone ); }
			set { base.Interval = PollingInterval.PollingIntervalNone; }
		}
		[Browsable(false)]
		public override string AwaitingProcessing
		{
			get { return base.AwaitingProcessing; }
			set { base.AwaitingProcessing = value; }
		}
		[Browsable(false)]
		public override string RejectedMessagesFolder
		{
			get { return base.RejectedMessagesFolder; }
			set { base.RejectedMessagesFolder = value; }
		}
		[Browsable(false)]
		public override string ServiceOverrideName
		{
			get { return base.ServiceOverrideName; }
			set { base.ServiceOverrideName = value; }
		}
		[Browsable(false)]
		public override string ServiceAccountEMRUserId
		{
			get { return base.ServiceAccountEMRUserId; }
			set { base.ServiceAccountEMRUserId = value; }
		}
		[Browsable(false)]
		public override bool CompressionEnabled
		{
			get { return base.CompressionEnabled; }
			set { base.CompressionEnabled = value; }
		}
		#endregion //hide our NA items

		/// <summary>
		/// Runs the base defaults first, then fills only empty values, so values already set are
		/// kept; DSNEntry.IsProductionDatabase chooses between the production and test keys.
		/// </summary>
		protected override void SetDefaultValues()
		{
			AssemblySettings oppSettings = new AssemblySettings();
			base.SetDefaultValues();
			if (DSNEntry.IsProductionDatabase)
			{
				if (string.IsNullOrEmpty(AccountID)) AccountID = oppSettings["SSProdAccountId"];
				if (string.IsNullOrEmpty(ExportUrl)) ExportUrl = oppSettings["SSProdExportUrl"];
				if (string.IsNullOrEmpty(Password)) Password = oppSettings["SSProdPassword"];
				if (string.IsNullOrEmpty(PortalID)) PortalID = oppSettings["SSProdPortalId"];
				if (string.IsNullOrEmpty(Username)) Username = oppSettings["SSProdUserName"];
			}
			else
			{
				if (string.IsNullOrEmpty(AccountID)) AccountID = oppSettings["SSTestAccountId"];
				if (string.IsNullOrEmpty(ExportUrl)) ExportUrl = oppSettings["SSTestExportUrl"];
				if (string.IsNullOrEmpty(Password)) Password = oppSettings["SSTestPassword"];
				if (string.IsNullOrEmpty(PortalID)) PortalID = oppSettings["SSTestPortalId"];
				if (string.IsNullOrEmpty(Username)) Username = oppSettings["SSTestUserName"];
			}
			// The server proxy falls back to ProcessorUtility's default in both environments.
			if (string.IsNullOrEmpty(ServerProxyServerAddress)) ServerProxyServerAddress = ProcessorUtility.GetDefaultProxyAddress();
		}
	}
}
