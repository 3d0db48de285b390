using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Security.Principal;
using System.Windows.Forms;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.RosettaClient;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Shared.UserSecurity;


namespace GalraNo.Interfaces.RosettaClient
{
   /// <summary>
   /// Entry point: sets up logging, requires a Windows administrator, keeps one console per
   /// executable, then asks for login before showing the main form.
   /// </summary>
   static class Program
   {
       [STAThread]
       static void Main(string[] args)
       {
           try
           {
               // The log file sits in a LogFiles folder beside the running executable, not in the
               // working directory.
               string logDirectory = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
               logDirectory += "\\LogFiles\\RosettaManagementConsoleLog.txt";

               // The process instance must exist before logging starts, because StartLogging reads
               // its LogWriter.
               InstanceMgr.InitializeProcessInstance(
                   new InstanceMgr("Rosetta Management Console",
                       new XLogWriter("RosettaManagementConsoleLog", logDirectory, LogArchiveManager.Instance.LogArchivePath,
                       LogEncryptionManager.Instance.UseEncryptionForLogging)));

               Logger.StartLogging(InstanceMgr.ProcessInstance.LogWriter);

               // With no arguments, or none matching the verbose flag, only the default levels are
               // enabled.
               if (args.Length > 0 && VerboseTagSet(args))
               {
                   Logger.LevelSettings.EnableAllLevels();
                   Logger.Info("Logging level set to Verbose based on Command-Line arguments.");
               }
               else
               {
                   Logger.LevelSettings.EnableDefaultLevels();
                   Logger.Info("Logging level set to Default based on Command-Line arguments.");
               }
                        
               //only supports one instance per device, per requirements
               if (IsUserAdmin()) 
               {
                   Logger.Info("User is Admin confirmed");
                   // Only administrators reach this check; anyone else exits in the else branch
                   // below.
                   if (OtherClientProcessesFound())
                   {
                       Logger.Info("An existing Client Process is already running.");
                       if (MessageBox.Show("An instance of Rosetta Management Console is already open (possibly from another user), would you like to end it now?",
                           "Warning", MessageBoxButtons.YesNo) != DialogResult.Yes)
                       {
                           Logger.Info("User has chosen NOT to close other process.");
                           Logger.StopLogging();
                           return;
                       }
                       else
                       {
                           Logger.Info("User has chosen to close other process(es).");
                           KillOtherClientProcesses();
                       }
                   }
               }
               else
               {
                   Logger.Info("User is not Admin. Will Exit.");
                   MessageBox.Show("You do not have Admin permissions on this computer. The application will now close.", 
                       "Admin Permissions Needed", MessageBoxButtons.OK);
                   Logger.StopLogging();
                   return;
               }
               // Visual styles are set before the login window or main form is created.
               Application.EnableVisualStyles();
               Application.SetCompatibleTextRenderingDefault(false);

               // A failed login or an uninitialized form skips Application.Run, so the app just
               // stops logging and exits.
               if (Login()) //prompt user for login info
               {
                   string profileName = ConfigManager.LoadProfileName();
                   RosettaClientForm mgmtConsole = new RosettaClientForm(new LogWriterWrapper(Logger.DefaultLogTarget), profileName);
                   if (mgmtConsole.Initialized)
                       Application.Run(mgmtConsole);
               }
               Logger.StopLogging();                
           }
           catch (Exception ex)
           {
               // StopLogging is wrapped so a second failure while shutting down cannot escape
               // Main.
               ExceptionHandler.HandleException(ex);
               try { Logger.StopLogging(); }
               catch { }
           }
       }
       
       /// <summary>
       /// Shows a GP login window and sets credential information if login was successful
       /// </summary>
       /// <returns> True if login is successful and the user has permission</returns>
       private static bool Login()
       {
           // With no database info, Login returns true and no login screen is shown.
           ConfigManager.DatabaseInfo dbInfo = ConfigManager.LoadDatabaseInfo();

           //if there is no database info, no need for login. All methods will most likely fail anyway
           if (dbInfo == null)
               return true;

           ZENREROUserAccessToken token = new ZENREROUserAccessToken();
           token.ProductType = GalraNo.Shared.Licensing.License.Product.NGEnterprise;
           token.DSN = dbInfo.DSN;
           token.DBUser = dbInfo.UserID;
           token.DBPwd = dbInfo.Password;

           // False when the login screen does not complete a login.
           if (!token.GetLoginScreen())
               return false;
           
           // Login counts as successful only when the user may run this console; other components
           // read these values from the process environment.
           if (token.OperationAllowed((int)GalraNo.Shared.UserSecurity.UserOperations.Primary.ngRUN_ROSETTA_MANAGEMENT_CONSOLE))
           {
               //Save GP login info for other components to get
               System.Environment.SetEnvironmentVariable("EnterpriseID", token.EnterpriseID);
               System.Environment.SetEnvironmentVariable("PracticeID", token.PracticeID);
               System.Environment.SetEnvironmentVariable("UserID", token.UserID);
               System.Environment.SetEnvironmentVariable("UserName", token.UserName);
               // Permission flags are stored as the strings "YES" or "NO".
               System.Environment.SetEnvironmentVariable("AllowAuditSetUp", (token.OperationAllowed((int)GalraNo.Shared.UserSecurity.UserOperations.Primary.ngAUDIT_SETUP_MAINT))? "YES" : "NO");
               System.Environment.SetEnvironmentVariable("AllowLogEncryption", (token.OperationAllowed((int)UserOperations.Primary.ngLOG_ENCRYPTION_MAINT))? "YES" : "NO");

               return true;
           }

           else
               MessageBox.Show(string.Format("You do not have permissions to use {0}.\r\nPlease contact your GalraNo Administrator.",
                   Application.ProductName),
                   Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning);

           return false;
       }

       /// <summary>
       /// Checks if user has logged into windows A Admin account.
       /// </summary>
       private static bool IsUserAdmin()
       {            
           // Checks the current Windows token, so an unelevated run may report no admin role.
           WindowsIdentity id = WindowsIdentity.GetCurrent();
           WindowsPrincipal p = new WindowsPrincipal(id);
           return p.IsInRole(WindowsBuiltInRole.Administrator);
       }

       /// <summary>
       /// Check if any client process might be running.
       /// Compares the process names which by default is the assembly name.
       /// Compares the executable file paths of the processes.
       /// </summary>
       private static Boolean OtherClientProcessesFound()
       {           
           // Process names have no ".exe"; a process with the same name at another path is not
           // counted as a copy.
           foreach (Process p in Process.GetProcessesByName("RosettaManagementConsole"))
           {
               if (p.Id != Process.GetCurrentProcess().Id)
               {
                   // if another copy of this console is running
                   if (p.MainModule.FileName == Process.GetCurrentProcess().MainModule.FileName)
                       return true;                                      
               }
           }
           return false;
       }

       /// <summary>
       /// If called, will kill all other processes by that name and version.
       /// </summary>
       private static void KillOtherClientProcesses()
       {
           // Matches on file version rather than path, so a same-version copy in another folder is
           // also ended.
           foreach (Process p in Process.GetProcessesByName("RosettaManagementConsole"))
           {
               if (p.Id != Process.GetCurrentProcess().Id)
                   if (p.MainModule.FileVersionInfo.FileVersion.ToString() == Process.GetCurrentProcess().MainModule.FileVersionInfo.FileVersion.ToString())
                       p.Kill();               
           }           
       }

       /// <summary>
       /// Checks for Command-Line arguments for "/verboselogging" or "-verboselogging" flags to enable verbose logging.
       /// </summary>
       /// <param name="arguments">The list of arguments</param>
       /// <returns> True if arguments contained a set "verbose logging" tag</returns>
       private static Boolean VerboseTagSet(String[] arguments)
       {
           foreach (String arg in arguments)
           {
               // Comparison ignores case, so "/VerboseLogging" also matches.
               if (arg.ToLower() == "/verboselogging" || arg.ToLower() == "-verboselogging")
                   return true;
           }
           return false;
       }
    }
}
