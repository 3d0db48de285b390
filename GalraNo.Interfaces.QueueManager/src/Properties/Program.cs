/*
 * Sets up logging and runs the queue manager form as a single instance per machine. A log file is
 * staged under LogFiles beside the executable, the process-wide InstanceMgr is created with that
 * writer, and the Logger is started from it. A named mutex then stops a second copy from running.
 * User settings are loaded, the main form is built with advanced mode taken from the command line,
 * and it only runs if the form reports it is authorized. Settings are saved after the form closes,
 * and the finally block logs the close and stops logging on each exit from the try, including the
 * early return.
 */
namespace GalraNo.Interfaces.QueueManager.Properties
{
    using System;
    using System.IO;
    using System.Reflection;
    using System.Threading;
    using System.Windows.Forms;
    using Common;
    using Core;
    using Core.Logging;
    using LocalUserSettings;
    using UI.Error;

    /// <summary>
    /// Wrapper class to setup and regulate all application functionality.
    /// </summary>
    static class Program
    {
        /// <summary>
        /// Entry point of application, builds application, performs instance verification, and then runs the application.
        /// </summary>
        [STAThread]
        static void Main(string[] args)
        {
            try
            {
                // Stage the logs in the correct location
                string filePath = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                // The backslash assumes Windows path separators; an install folder of C:\App gives
                // C:\App\LogFiles\RosettaHoldingTankLog.txt.
                filePath += @"\LogFiles\RosettaHoldingTankLog.txt";
                // The process instance must exist before StartLogging, because StartLogging takes
                // its writer from InstanceMgr.ProcessInstance.LogWriter.
                InstanceMgr.InitializeProcessInstance(
                    new InstanceMgr("Rosetta Holding Tank Manager",
                    new XLogWriter("RosettaHoldingTankLog", filePath, LogArchiveManager.Instance.LogArchivePath, true)));
                Logger.StartLogging(InstanceMgr.ProcessInstance.LogWriter);

                Logger.Info("Rosetta Holding Tank Application Opened");

                // Verbose mode is switched on after logging has started, so the "Opened" message
                // above is written under the default levels.
                if (VerboseTagSet(args))
                {
                    Logger.LevelSettings.EnableAllLevels();
                    Logger.Info("Logging level set to Verbose based on Command-Line arguments.");
                }

                // Verify the the application will be the only instance of itself.
                bool createdNew;
                // The mutex is created with initial ownership under a fixed name; createdNew is
                // false when another process already holds that name, so this copy warns and
                // returns.
                var mutex = new Mutex(true, "OneRosettaHoldingTankOpen", out createdNew);
                if (!createdNew)
                {
                    MessageBox.Show("An instance of Rosetta Holding Tank is already open. This one will now close.", "Warning", MessageBoxButtons.OK);
                    return;
                }
                // Setup default values
                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);
                // Load Personal user settings
                LocalUserSettings.Instance.Load();

                // The form is built before Run so that Authorized can be checked; when it is
                // false, no window is shown and the method goes straight on to saving settings.
                var currentForm = new InterfaceQueueManagerForm();
                currentForm.AdvancedMode = AdvancedTagSet(args);

                if (currentForm.Authorized)
                {
                    Application.Run(currentForm);
                }

                // Save personal user settings after form closes on completion
                LocalUserSettings.Instance.Save();

                // This keeps the mutex reachable until here, so it cannot be collected, and its
                // lock released, while the form is still running.
                GC.KeepAlive(mutex);
                mutex.ReleaseMutex();
            }
            catch (Exception ex)
            {
                // Exceptions that escape Application.Run also land here, which skips the settings
                // save and mutex release that follow Run in the try block.
                var exceptionDialog = new ExceptionDisplayForm(ex);
                exceptionDialog.ShowDialog();
                Logger.Error("Unhandled Exception caught : " + ex);
            }
            finally
            {
                Logger.Info("Rosetta Holding Tank Application Closed");
                Logger.StopLogging();
            }
        }

        /// <summary>
        /// Compares each whole argument case-insensitively with either a slash or a dash prefix;
        /// "-VerboseLogging" matches, "/verbose" does not, and an empty array returns false.
        /// </summary>
        private static bool VerboseTagSet(string[] arguments)
        {
            foreach (string item in arguments)
            {
                if (item.ToLower() == "/verboselogging" || item.ToLower() == "-verboselogging")
                {
                    return true;
                }
            }
            return false;
        }

        /// <summary>
        /// Uses the same matching rule as VerboseTagSet; for example, "/ADVANCED" turns advanced
        /// mode on.
        /// </summary>
        private static bool AdvancedTagSet(string[] arguments)
        {
            foreach (string item in arguments)
            {
                if (item.ToLower() == "/advanced" || item.ToLower() == "-advanced")
                {
                    return true;
                }
            }
            return false;
        }
    }
}
