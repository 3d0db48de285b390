/*
 * Starts the desktop application. It sets up a process instance with a text log writer whose file
 * sits in a LogFiles folder beside the executable, starts logging, and reads command-line flags
 * for verbose logging and advanced mode. A named mutex allows one running copy per machine; a
 * second copy shows a warning and exits. Local user settings are loaded before the main form is
 * built and saved after it closes, and the form runs only if it reports the user as authorized.
 * Any exception that escapes is shown in an error window and logged, and the finally block always
 * stops logging.
 */
namespace GalraNo.Interfaces.QueueManager
{
    using System;
    using System.IO;
    using System.Reflection;
    using System.Threading;
    using System.Windows.Forms;
    using GalraNo.Core;
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.Common;
    using GalraNo.Interfaces.QueueManager.UI.Error;

    internal static class Program
    {
        /// <summary>
        /// The main entry point for the application.
        /// </summary>
        [STAThread]
        private static void Main(string[] args)
        {
            try
            {
                string assyLocation = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location);
                // The hard-coded backslash path places the log file in a LogFiles subfolder of the
                // executable's directory.
                assyLocation += @"\LogFiles\RosettaHoldingTankLog.txt";

                InstanceMgr processInstance =
                        new InstanceMgr("Rosetta Holding Tank Manager",
                                        new TextLogWriter(
                                            "RosettaHoldingTankLog",
                                            assyLocation,
                                            LogArchiveManager.Instance.LogArchivePath));
                // Registers the instance so that InstanceMgr.ProcessInstance, read on the next
                // line, returns this log writer.
                InstanceMgr.InitializeProcessInstance(processInstance);

                Logger.StartLogging(InstanceMgr.ProcessInstance.LogWriter);
                Logger.Info("Rosetta Holding Tank Application Opened");

                if (VerboseTagSet(args))
                {
                    Logger.LevelSettings.EnableAllLevels();
                    Logger.Info("Logging level set to Verbose based on Command-Line arguments.");
                }

                bool createdNew = true;
                // Asks for initial ownership; createdNew is false when a mutex with this name
                // already exists, which ends this run before any UI is shown.
                Mutex mutex = new Mutex(true, "OneRosettaHoldingTankOpen", out createdNew);
                if (!createdNew)
                {
                    MessageBox.Show("An instance of Rosetta Holding Tank is already open. This one will now close.", "Warning", MessageBoxButtons.OK);
                    // Returning here still runs the finally block, so the close is logged and
                    // logging stops.
                    return;
                }

                Application.EnableVisualStyles();
                Application.SetCompatibleTextRenderingDefault(false);

                LocalUserSettings.LocalUserSettings.Instance.Load();

                InterfaceQueueManagerForm ifqMgrForm = new InterfaceQueueManagerForm();
                ifqMgrForm.AdvancedMode = AdvancedTagSet(args);

                if (ifqMgrForm.Authorized)
                {
                    Application.Run(ifqMgrForm);
                }

                LocalUserSettings.LocalUserSettings.Instance.Save();

                // Keeps the mutex reachable until the form has closed, so it cannot be collected
                // while the application runs.
                GC.KeepAlive(mutex);
                mutex.ReleaseMutex();
            }
            //Catch any exceptions that go unhandled and display to the user.  Also logging them....
            catch (Exception ex)
            {
                ExceptionDisplayForm errorWin = new ExceptionDisplayForm(ex);
                errorWin.ShowDialog();
                Logger.Error("Unhandled Exception caught : " + ex.ToString());
            }
            finally
            {
                Logger.Info("Rosetta Holding Tank Application Closed");
                Logger.StopLogging();
            }
        }

        /// <summary>
        /// Parse the command-line arguments passed in to RosettaHoldingTank.exe.
        /// If the /VerboseLogging tag is set, return that verbose logging should be turned on.
        /// </summary>
        private static bool VerboseTagSet(string[] arguments)
        {
            foreach (string arg in arguments)
            {
                // Matching ignores case and accepts a slash or dash prefix; the first match ends
                // the scan, and an empty argument array gives false.
                if (arg.ToLower() == "/verboselogging" || arg.ToLower() == "-verboselogging")
                {
                    return true;
                }
            }

            return false;
        }

        private static bool AdvancedTagSet(string[] arguments)
        {
            foreach (string arg in arguments)
            {
                if (arg.ToLower() == "/advanced" || arg.ToLower() == "-advanced")
                {
                    return true;
                }
            }

            return false;
        }
    }
}
