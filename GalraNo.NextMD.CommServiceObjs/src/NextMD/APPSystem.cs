using System;
using System.Reflection;
using System.Windows.Forms;
using System.IO;
using System.Diagnostics;
using System.Xml.Serialization;

using GalraNo.Core.Generics;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using GalraNo.NextMD.Data; //Database access

namespace GalraNo.NextMD
{
	/// <summary>
	/// Provide access to the application instance's result handling capabilities from this
	/// object model framework.  There is automatically configured handlers for each of the 3 
	/// primary I/O streams (STDOUT/WARN/ERROR - to/console, To/FILE, or To/MSG and others.
	/// </summary>
	public class AppSystem{

		#region constructors/destructors

		/// <summary>
		/// Default parameterless constructor.
		/// The apps instance must provide its name and version for logging
		/// before starting up using logging.
		/// </summary>
		public AppSystem()
		{
			//Call helper function to populate attribute defaults
			PopulateDefaultAttributeValues();
		}
		/// <summary>
		/// Advanced construction provides a means of directly setting the apps name and version
		/// before logging is started - which allows the log to be started already containing the apps
		/// primary identifying ID in the log banner
		/// </summary>
		/// <param name="ParentAppName"></param>
		/// <param name="ParentAppVersion"></param>
		public AppSystem(string ParentAppName, string ParentAppVersion) 
		{
			try {
				//Call helper function to populate attribute defaults
				PopulateDefaultAttributeValues();
				//Log anno
				ApplicationName = ParentAppName;
				ApplicationVersion = ParentAppVersion;

				// Turn on encryption where encryption can be indicated by the app.config
				bool EnableLogEncryption = true;
				try {
					// Logging is encrypted unless the setting parses as false. A missing or
					// unparseable setting keeps encryption on through the catch below.
					EnableLogEncryption = UtilityFunctions.ConvertToBool(System.Configuration.ConfigurationManager.AppSettings["EnableLogEncryption"] );
				}
				catch {
					EnableLogEncryption = true; // on failure, default to encrypting log to be safest
				}

				// The log file goes next to the executable and is named after the app, for example
				// "MyApp.log". This assumes GetExecutableFolder(true) returns a path that ends in
				// a separator.
				Logger.StartLogging(new XLogWriter( ParentAppName, UtilityFunctions.GetExecutableFolder( true) +ParentAppName+ ".log", EnableLogEncryption ));				
				//Close down logging resources when the process exits
				AppDomain.CurrentDomain.ProcessExit += (sender, args) => Logger.StopLogging();
				Logger.Info( ApplicationName + " -- " + ApplicationVersion + " Started");

				//Setup Exception Handling so all trapped exceptions will be saved in a log
				ExceptionHandler.EnableLogging = true;
				// Set only after logging has started, so that exceptions handled from here on are
				// logged as well as shown.
				ExceptionHandler.ShowGUI = true;
			}
			catch(Exception e)
			{
				// A startup failure is reported and swallowed, so the object can still exist
				// without logging running.
				ExceptionHandler.HandleException(e);
			}
		}

		/// <summary>
		/// The finalizer runs on the GC thread at an unpredictable time, so it leaves logging running;
		/// logging is closed when the process exits.
		/// </summary>
		~AppSystem()
		{
			Logger.Trace("AppSystem Destructor");
		}

		#endregion
		#region helper_functions

		/// <summary>
		/// Intelligently constructs a default settings for all the read only default attribute properties
		/// by reading system defaults
		/// </summary>
		private long PopulateDefaultAttributeValues()
		{
			try	{
				// These defaults describe this core library's assembly rather than the host
				// executable; the two-argument constructor then overwrites the name and version.
				ApplicationName = Assembly.GetExecutingAssembly().GetName().ToString();
				CoreLibVersion = Assembly.GetExecutingAssembly().GetName().Version.ToString();
				CompanyName = Application.CompanyName;
				ApplicationVersion = Assembly.GetExecutingAssembly().GetName().Version.ToString();
				// Gives the major.minor version, for example 4.2 for version 4.2.17.0.
				ApplicationVersionMajorOnly = string.Format("{0}.{1}", 
					Assembly.GetExecutingAssembly().GetName().Version.Major, Assembly.GetExecutingAssembly().GetName().Version.Minor);

				//Get the assembly attributes
				object[] attributes = Assembly.GetExecutingAssembly().GetCustomAttributes(false);

				//Extract the desired attributes from collective set
				foreach (object o in attributes)
				{
					//Get the company name
					if ("System.Reflection.AssemblyCompanyAttribute" == o.GetType().ToString())
					{
						AssemblyCompanyAttribute aboutBoxAttrib;
						aboutBoxAttrib = (AssemblyCompanyAttribute)o;
						CompanyName = aboutBoxAttrib.Company;
					}

					//Get the application product name
					if ("System.Reflection.AssemblyProductAttribute" == o.GetType().ToString())
					{
						AssemblyProductAttribute aboutBoxAttrib;
						aboutBoxAttrib = (AssemblyProductAttribute)o;
						ApplicationName = aboutBoxAttrib.Product;
					}

					//Get the trademark
					if ("System.Reflection.AssemblyTrademarkAttribute" == o.GetType().ToString())
					{
						AssemblyTrademarkAttribute aboutBoxAttrib;
						aboutBoxAttrib = (AssemblyTrademarkAttribute)o;
						TradeMark = aboutBoxAttrib.Trademark;
					}
				}
			}
			catch (Exception e) {
				ExceptionHandler.HandleException(e);
				//This way you can get an educated guess through the log if there is a failure here.
				return -1;
			}
			// Returns 0 on success and -1 on failure; the constructors ignore this result.
			return 0;
		}
		#endregion
		#region public_data_diagnostic

		//Properties left public for to allow attribute change
		//By Application
		public string ApplicationName { get; set; }
		public string ApplicationVersion { get; set; }
		public string ApplicationVersionMajorOnly { get; set; }
		public string CompanyName { get; set; }
		public string CoreLibVersion { get; set; }
		public string TradeMark { get; set; }
		#endregion

		#region readonly_informational_props

		/// <summary>
		/// Gets the applications temporarty space string for arbitrary use on a per user basis
		/// </summary>
		public string TempDirectory { 
			get {
				// Throws when TEMP is unset (null) or empty. A trailing separator is added only
				// when missing, for example C:\Temp becomes C:\Temp\.
				string tmpDir = System.Environment.GetEnvironmentVariable("TEMP");
				if (tmpDir[tmpDir.Length - 1] != System.IO.Path.DirectorySeparatorChar) 
					tmpDir = tmpDir + System.IO.Path.DirectorySeparatorChar;
				return tmpDir;
			}
		}
		#endregion
	}//class Application
}//ns
