/*
 * Keeps one shared instance that holds the database driver, database type, logged-on user and an
 * optional open transaction, plus static helpers for encryption, help windows and value
 * formatting. NewObject must run before the first Instance call for the connection and user to be
 * stored, because Instance otherwise creates an empty instance that later NewObject calls return
 * unchanged. The counter methods, CounterExists, and the transaction methods all work through the
 * same DBConnection and pass Transaction, so once BeginTransaction runs, their commands join that
 * transaction until Commit or Rollback clears it.
 */
using System;
using System.Data;
using System.Windows.Forms;

using Infragistics.Win.UltraWinGrid;

using GalraNo.Data;
using RegularExpressions = System.Text.RegularExpressions;
using System.Runtime.InteropServices;

using GalraNo.Interfaces.LabResultsEntry.Contracts;

namespace GalraNo.Interfaces.LabResultsEntry
{
	/// <summary>
	/// Handles all global data & contains common functions.
	/// </summary>
	internal sealed class Globals
	{
		private const int MAX_BUFFER = 50000;
		private static readonly string DEFAULT_PRACTICE = "0001";
		private static readonly string DEFAULT_ENTERPRISE = "00001";
		public static readonly string GUI_DATE_FORMAT = "MM/dd/yyyy";
		public static readonly string GUI_TIME_FORMAT = "hh:mm:ss";
		public static readonly string GUI_DATETIME_FORMAT = "MM/dd/yyyy hh:mm:ss tt";
		/// <summary>
		/// Uses a 12-hour clock with an AM/PM designator, while ToDBDateTime writes a 24-hour
		/// clock.
		/// </summary>
		public static readonly string DB_DATE_FORMAT = "MM-dd-yyyy hh:mm:ss.fff tt";  
        public static readonly string HELP_FILE = "GalraNo_LA.chm";

		/// <summary>
		/// Win32 imports; FindWindow returns IntPtr.Zero when no window matches, which GetHelpWnd
		/// passes on unchanged.
		/// </summary>
		[DllImport("User32.DLL")]
		public static extern bool WinHelp(IntPtr handle, string helpFile, uint cmd, uint data);
		[DllImport("user32.dll")]
		public static extern IntPtr FindWindow(String className, String windowName);
		[DllImport("user32.dll")]
		public static extern bool SetForegroundWindow(IntPtr hWnd);
		[DllImport("user32.dll")]
		public static extern bool IsIconic(IntPtr hWnd);

		[DllImport("user32.dll")]
		public static extern IntPtr GetWindow(IntPtr hWnd, uint cmd);

		[DllImport("user32.dll")]
		public static extern int SendMessage(IntPtr windowHandler, int Msg, int Data, int Id);

		private static Globals m_GlobalInstance = null;

		private static string m_AppTitle = "GalraNo Rosetta Holding Tank";

		// DB variables
		private DBUtilities.DatabaseType m_DBType;
		private System.Data.IDbTransaction m_sqlTran;
		private DBDriver m_DBConnection;

		// logged in user.
		private GalraNo.Interfaces.LabResultsEntry.Contracts.ILoggedOnUser m_UserLoggedOn;

		private static readonly object padlock = new object();

		#region Constructor, Destructor
		private Globals(){}
		
		/// <summary>
		/// A null conn makes SetConnection build the driver and derive the database type, replacing
		/// the DBType argument.
		/// </summary>
		private Globals(DBUtilities.DatabaseType DBType, DBDriver conn, GalraNo.Interfaces.LabResultsEntry.Contracts.ILoggedOnUser user)
		{
			m_DBType = DBType;
			if(conn == null)
				SetConnection(user);
			else
				m_DBConnection = conn;
		}

		/// <summary>
		/// Creates a client for the current process instance and maps its driver kind: Oracle and
		/// OracleMTS become Oracle, MSSQL becomes SqlServer, and anything else becomes Unknown.
		/// </summary>
		public void SetConnection(GalraNo.Interfaces.LabResultsEntry.Contracts.ILoggedOnUser user)
        {
			DatabaseClient dbClient = new DatabaseClient(GalraNo.Core.InstanceMgr.ProcessInstance);
            m_DBConnection = dbClient.DBDriver;
			if (m_DBConnection.DBDriverType == DatabaseDriver.Oracle || m_DBConnection.DBDriverType == DatabaseDriver.OracleMTS)
				m_DBType = DBUtilities.DatabaseType.Oracle;
            else if (m_DBConnection.DBDriverType == DatabaseDriver.MSSQL)
                m_DBType = DBUtilities.DatabaseType.SqlServer;
            else m_DBType = DBUtilities.DatabaseType.Unknown;
            m_UserLoggedOn = user;
        }

		public static string DefaultEnterpriseID
		{
			get
			{
				return Globals.DEFAULT_ENTERPRISE;
			}
		}

		public static string DefaultPracticeID
		{
			get
			{
				return Globals.DEFAULT_PRACTICE;
			}
		}

		#endregion


		#region Properties
		/// <summary>
		/// The lock keeps two threads from both creating an instance; one built here has no
		/// connection, user or transaction.
		/// </summary>
		public static Globals Instance
		{
			get
			{
				// Only one thread can access this section at a time
				lock(padlock) 
				{
					if (m_GlobalInstance == null) 
					{
						m_GlobalInstance = new Globals();
					}
				}
				return m_GlobalInstance;
			}
		}

		public DBUtilities.DatabaseType DBType
		{
			get { return m_DBType; }
			set { m_DBType = value; }
		}

		public DBDriver DBConnection
		{
			get 
			{ 
				// Reads from the shared instance rather than this one, and yields null until an
				// instance exists.
				if (m_GlobalInstance == null) return null;
				return m_GlobalInstance.m_DBConnection; 
			}

			set { m_DBConnection = value; }
		}

		public GalraNo.Interfaces.LabResultsEntry.Contracts.ILoggedOnUser LogonUser
		{
			get 
			{
				if (m_GlobalInstance == null) return null;
				return m_GlobalInstance.m_UserLoggedOn; 
			}
		}

		public static String MessageTitle
		{
			get { return m_AppTitle; }
		}

		// Transaction properties:
		public System.Data.IDbTransaction Transaction
		{
			get { return m_sqlTran; }
		}

		#endregion Properties

		
		
		/// <summary>
		/// The first call wins; later calls return the existing instance and ignore all three
		/// arguments.
		/// </summary>
		public static Globals NewObject(DBUtilities.DatabaseType DBType, DBDriver conn, GalraNo.Interfaces.LabResultsEntry.Contracts.ILoggedOnUser user)
		{
			// If instance is already created, it is considered to
			// have been initialized, return it.
			if(m_GlobalInstance != null)
				return m_GlobalInstance;

			m_GlobalInstance = new Globals(DBType, conn, user);
			return m_GlobalInstance;
		}

		#region DB Operations
		// This method is used to generate  manual IDs in GalraNo 
		// Database rather that data base IDs.
		public bool GetManualCounter(String id)
		{
			// The start time is kept as ticks so elapsed time can be computed by subtracting ticks
			// on each retry.
			DateTime start = System.DateTime.Now;
			TimeSpan startSpan = new TimeSpan(start.Ticks);

			long diff = 0;

			// See if this id exists in the ID table and add it if 
			// it does not
			this.CounterExists(id);

			// If the ID said input in update, wait for 
			// 10 seconds before returning failure
			long sec = 0;

			// Write the CommandScript because we have more stuff to do
			DBDriver conn = Globals.Instance.DBConnection;
			// The in_update = 0 condition means the row changes only while it is unclaimed, so an
			// affected-row count of 0 means another holder has it.
			DBCommand cmd = conn.CreateCommand(CommandType.Text, 
				Globals.Instance.Transaction, 
				string.Format("UPDATE ngn_ids SET in_update = 1 WHERE id_name = '{0}' AND in_update = 0", EscapeQuotes(id)));
			// Retries every half second; after roughly twenty failed attempts, elapsed seconds
			// reaches 10, the condition short-circuits before another UPDATE, and the method
			// returns false.
			while( sec < 10 && cmd.ExecuteNonQuery() == 0)
			{
				start = System.DateTime.Now;
				diff = start.Ticks - startSpan.Ticks;
				TimeSpan span = new TimeSpan(diff);
				sec = span.Seconds;
				
				// sleep for half a sec
				System.Threading.Thread.Sleep(500);
			}

			if(sec >= 10)
				return false;

			return true;
		}

		/// <summary>
		/// Clears the claim without checking who set it, and returns false only when no row was
		/// updated.
		/// </summary>
		public bool FreeManualCounter(String id)
		{
			// See if this id exists in the ID table and add it if 
			// it does not
			this.CounterExists(id);

			DBDriver conn = Globals.Instance.DBConnection;
			DBCommand cmd = conn.CreateCommand(CommandType.Text, 
				Globals.Instance.Transaction,
				string.Format("UPDATE ngn_ids SET in_update = 0 WHERE id_name = '{0}'", EscapeQuotes(id)));

			if(cmd.ExecuteNonQuery() == 0)
				return false;
			return true;
		}

		/// <summary>
		/// Returns true without opening a second transaction when one is already active, so nested
		/// callers share it.
		/// </summary>
		public bool BeginTransaction()
		{
			if (this.m_DBConnection == null) return false;
			if (this.m_sqlTran != null) return true;
			this.m_sqlTran = this.m_DBConnection.GetConnection().BeginTransaction();
			return true;
		}

		public void Commit()
		{
			// Clearing the field lets the next BeginTransaction open a fresh transaction, and
			// turns a second Commit or Rollback into a no-op.
			if(this.m_sqlTran != null)
			{
				this.m_sqlTran.Commit();
				this.m_sqlTran.Dispose();
				this.m_sqlTran = null;
			}
		}

		public void Rollback()
		{
			if(this.m_sqlTran != null)
			{
				this.m_sqlTran.Rollback();
				this.m_sqlTran.Dispose();
				this.m_sqlTran = null;
			}
		}
		#endregion DB Operations

		#region Common functions
		/// <summary>
		/// The native routines write into a caller-allocated StringBuilder, and Length tells them
		/// how much room it has.
		/// </summary>
		[DllImport("NGCryptography.dll")]
		private static extern void DecryptString(String Source, 
			System.Text.StringBuilder Output, 
			int Length, 
			String Key);  

		[DllImport("NGCryptography.dll")]
		private static extern void EncryptString(String Source, 
			System.Text.StringBuilder Output, 
			int Length, 
			String Key);

		public static string Encrypt(string s, string key)
		{
			// The same 50000 serves as the builder's capacity and as the length limit handed to
			// the native routine.
			int MAX_BUFFER = 50000;
			System.Text.StringBuilder Output = new System.Text.StringBuilder(MAX_BUFFER);
			Globals.EncryptString(s, Output, MAX_BUFFER, key);
			return Output.ToString();
		}

		public static string Decrypt(string s, string key)
		{
			int MAX_BUFFER = 50000;
			System.Text.StringBuilder Output = new System.Text.StringBuilder(MAX_BUFFER);
			Globals.DecryptString(s, Output, MAX_BUFFER, key);
			return Output.ToString();
		}

		public static IntPtr GetHelpWnd()
		{
			IntPtr helpWnd = System.IntPtr.Zero;
			helpWnd = Globals.FindWindow("HH Parent", "Labs Guide");
			return helpWnd;
		}

		/// <summary>
		/// If a window with the help class and title is already open, message 0x10 is sent to it
		/// before the help file is opened at the given topic.
		/// </summary>
		public static void ShowHelp(Form parent, object topic)
		{
			IntPtr helpWindow = GetHelpWnd() ;
			if(helpWindow != IntPtr.Zero)
			{
				SendMessage(helpWindow, 0x10, 0, 0);
			}					
			Help.ShowHelp(parent, HELP_FILE, HelpNavigator.Topic, topic);  
		}

		/// <summary>
		/// Returns true if the row already exists or was inserted; a new row starts with id_value 0
		/// and in_update 0, so it can be claimed at once.
		/// </summary>
		private bool CounterExists(string id)
		{
			// Write the commandScript because we have more stuff to do
			DBDriver conn = Globals.Instance.DBConnection;
			DBCommand cmd = conn.CreateCommand(CommandType.Text, 
				Globals.Instance.Transaction, 
				string.Format("SELECT COUNT(*) FROM ngn_ids WHERE id_name = '{0}'", EscapeQuotes(id)));

			object result = cmd.ExecuteScalar();
			// Only an existing id with exactly this name counts as present.
			if(Convert.ToInt32(result) > 0)
				return true;

			DBCommand cmd2 = conn.CreateCommand(CommandType.Text, 
				Globals.Instance.Transaction, 
				string.Format("INSERT INTO ngn_ids(id_name, id_value, in_update) VALUES('{0}', 0, 0)", EscapeQuotes(id)));
			if(cmd2.ExecuteNonQuery() == 0)
				return false;
			return true;
		}

		// Doubles single quotes so a value can be placed inside a quoted literal.
		internal static string EscapeQuotes(string value)
		{
			// For example, it's becomes it''s, and a null value stays null.
			return value == null ? null : value.Replace("'", "''");
		}

		public static string ToDBDateTime(DateTime dt)
		{
			// Uses a 24-hour clock with milliseconds; for example, 2:05:07.042 PM is written as
			// 14:05:07.042 after the month/day/year part.
			return string.Format("{0:MM}/{0:dd}/{0:yyyy} {0:HH}:{0:mm}:{0:ss}.{0:fff}", dt);
		}

		public static string FormatSSN(string ssn)
		{
			string ssnFormatted = ssn;
			// Only a 9-character value is split 3-2-4, so "123456789" becomes "123-45-6789"; any
			// other length comes back unchanged.
			if(ssn.Length == 9)
			{
				ssnFormatted = string.Format("{0}-{1}-{2}", ssn.Substring(0, 3), ssn.Substring(3, 2), ssn.Substring(5, 4));
			}
			
			return ssnFormatted;
		}

		public static string UnFormatSSN(string ssn)
		{
			string ssnUnformatted = "";
			char[] ssnArray = ssn.ToCharArray();
			// Keeps every character Char.IsNumber accepts, whatever the length, so "123-45-6789"
			// becomes "123456789".
			for(int index = 0; index < ssnArray.Length; index++)
			{
				if(Char.IsNumber(ssnArray[index]))
					ssnUnformatted = ssnUnformatted + ssnArray[index];
			}
			
			return ssnUnformatted;
		}

		public static string FormatDOB(string DOB)
		{
			string DOBFormatted = "";
			// Expects year, month, day as 8 characters and rearranges them to month/day/year; any
			// other length yields an empty string.
			if( DOB.Length == 8 )
			{
				DOBFormatted = string.Format("{0:d2}/{1:d2}/{2}", DOB.Substring(4, 2), 
					DOB.Substring(6, 2),
					DOB.Substring(0, 4));
			}
			return DOBFormatted;
		}

		public static string UnFormatDOB(string DOB)
		{
			string DOBunformatted = "";
			// Takes characters 6-9, 0-1 and 3-4 of a 10-character month/day/year value, skipping
			// whatever sits at positions 2 and 5; any other length yields an empty string.
			if(DOB.Length == 10)
			{
				DOBunformatted = string.Format("{0}{1:d2}{2:d2}", DOB.Substring(6, 4), 
					DOB.Substring(0, 2),
					DOB.Substring(3, 2));
			}
			return DOBunformatted;
		}

		public static string FormatPhone(string Phone)
		{
			string PhoneFormatted = "";
			// For example, "5551234567" becomes "555-123-4567"; any length other than 10 yields an
			// empty string.
			if(Phone.Length == 10)
			{
				PhoneFormatted = string.Format("{0}-{1}-{2}", Phone.Substring(0, 3), 
					Phone.Substring(3, 3),
					Phone.Substring(6, 4));
			}
			return PhoneFormatted;
		}

		public static string UnFormatPhone(string Phone)
		{
			string PhoneUnformatted = "";
			// Drops the characters at positions 3 and 7 of a 12-character value, so "555-123-4567"
			// becomes "5551234567"; any other length yields an empty string.
			if(Phone.Length == 12)
			{
				PhoneUnformatted = string.Format("{0}{1}{2}", Phone.Substring(0, 3), 
					Phone.Substring(4, 3),
					Phone.Substring(7, 4));
			}
			return PhoneUnformatted;
		}
        #endregion Common functions
    }  
} // namespace
