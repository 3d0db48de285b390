/*
 * Runs a GaldaRelPollingService on its own background thread. The constructor only creates the
 * thread. Start runs RemoteHostThread, which builds the service from a data file in the executable
 * folder, starts it and then returns, ending the thread. Stop and Suspend stop that service and
 * wait for the thread. Resume starts the thread again, replacing it first if it has already
 * finished. Service is assigned only inside RemoteHostThread, so Stop and Suspend expect Start to
 * have run first. Every failure is passed to ExceptionHandler instead of being thrown to the
 * caller.
 */
using System;
using System.Collections.Generic;
using System.Threading;

using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Logging;

namespace GalraNo.GaldaRel.QueueProcessorService
{
    public class GaldaRelPollingServiceThread
    {
        /// <summary>
        /// Log name given to every Logger and ExceptionHandler call in this class.
        /// </summary>
        private const string LOG_FILE_NAME = "QueueProcessingService";

        /// <summary>
        /// Assigned on the host thread by RemoteHostThread, and null until that method has run.
        /// </summary>
        private GaldaRelPollingService Service;

        /// <summary>
        /// Created in the constructor and in Resume, and set to null by Stop.
        /// </summary>
        private System.Threading.Thread HostThread;

        #region Constructor and Destructor
        public GaldaRelPollingServiceThread()
        {
            try
            {
                // The thread is only created here. Start is what launches it.
                HostThread = new Thread(this.RemoteHostThread);
            }
            catch (Exception ex) {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
            }
        }

        /// <summary>
        /// An exception escaping a finalizer ends the process, so any failure while stopping the
        /// logger is swallowed.
        /// </summary>
        ~GaldaRelPollingServiceThread()
        {
            try
            {
                Logger.StopLogging();
            }
            catch ( Exception ) { }
        }
        #endregion

        #region Public Interface
        public void Start() {
            try {
                Logger.Info(LOG_FILE_NAME, "Starting Thread");
                // Thread.Start throws if this thread has already been started. The catch below
                // then handles the error and runs Stop.
                HostThread.Start();
            }
            catch (Exception ex) {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
                Stop();
            }
        }

        public void Stop() {
            try {
                Logger.Info(LOG_FILE_NAME, "Stopping Thread");
                // The service is stopped before Join, so the wait covers only the remaining work
                // of RemoteHostThread.
                Service.Stop();
                HostThread.Join();
            }
            catch (Exception ex) {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
            }
            finally {
                // The thread reference is cleared even when stopping fails.
                HostThread = null;
            }
        }

        /// <summary>
        /// Does the same work as Stop but keeps the thread reference, so that Resume can check its
        /// state later.
        /// </summary>
        public void Suspend() {
            try {
                Logger.Info(LOG_FILE_NAME, "Suspending Thread");
                Service.Stop();
                HostThread.Join();
            }
            catch (Exception ex) {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
            }
        }

        public void Resume() {
            try {
                Logger.Info(LOG_FILE_NAME, "Resuming Thread");
                // A thread that has already run cannot be started again, so a finished one is
                // replaced by a new one.
                if ((HostThread.ThreadState & ThreadState.Stopped) != 0)
                    HostThread = new Thread(this.RemoteHostThread);
                // A thread that was never started is not in the Stopped state and is started as it
                // is.
                HostThread.Start();
            }
            catch(Exception ex) {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
            }
        }
        #endregion

        /// <summary>
        /// The host thread ends as soon as this method returns, which is once Service.Start has
        /// returned.
        /// </summary>
        protected void RemoteHostThread()
        {
            try {
                Logger.Trace(LOG_FILE_NAME, "In RemoteHostThread");
                
				Service = new GaldaRelPollingService(UtilityFunctions.GetExecutableFolder(true) + "GaldaRelServices.dat");

                Service.Start();

                Logger.Trace(LOG_FILE_NAME, "Queue Processer Server Started");
            }
            catch (Exception ex) {
                Logger.Error(LOG_FILE_NAME, "Failed to start queue processor service ");
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex, LOG_FILE_NAME);
            }
            finally {
                Logger.Trace(LOG_FILE_NAME, "Exiting RemoteHostThread");
            }
        }
    }
}
