/*
 * Produces a PDF of a test by printing the running COM application's selected formats to a PDF
 * printer queue. WriteImage checks and prepares the queue and points registry output settings at a
 * random file in TEMP. It then confirms the application still shows the same test, prints, and
 * waits for a job to appear. Completion is reported later: queue deletions start one-shot timers,
 * and the last timer to fire with the queue empty restores the settings and raises OnFinished.
 * Errors in WriteImage go to OnFailed.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;
using System.Collections.Generic;
using Microsoft.Win32;
using System.ComponentModel;
using System.IO;
using RenbeTor.Printing;
using CcBase;
using CCMDW;

namespace RenbeTor.IWS.FileLink {
    [ComVisible(false)]
    internal class PrintPDFImage : IPrintImage, IDisposable {
        #region Member Variables
        /// <summary>
        /// Default wait, in milliseconds, between the queue emptying and the finish check.
        /// </summary>
        private const int FINISH_TIMER_PROC_DELAY = 1000;
        private OnFinishedEventHandler m_OnFinishedEvent;
        private OnFailedEventHandler m_OnFailedEvent;
        private MDWMessageMonitor m_MDWMessageMonitor;
        private PrintManager m_PrintManager = null;
        private PrinterQueue m_PrinterQueue = null;
        /// <summary>
        /// Set by PrinterQueue_JobAdded. WriteImage waits on it to learn that printing started, and
        /// auto-reset clears it after one successful wait.
        /// </summary>
        private AutoResetEvent m_JobAddedEvent;
        private readonly int m_FinishTimerProcDelay;
        /// <summary>
        /// The test assigned to this instance.
        /// </summary>
        private object m_Test;
        /// <summary>
        /// One-shot timers started by PrinterQueue_JobDeleted, kept so Dispose can stop them.
        /// Access is guarded by locking the list itself.
        /// </summary>
        private readonly List<Timer> m_FinishTimers = new List<Timer>();
        /// <summary>
        /// Number of finish checks still pending. Only the timer that brings it back to zero may
        /// report completion.
        /// </summary>
        private long m_JobCheck;
        private bool disposed = false;
        private bool cancelled = false;
        private string m_TempFile = string.Empty;
        private string m_TempDir = string.Empty;
        private readonly string m_BasePrinterName = string.Empty;

        #endregion Member Variables

        #region IPrintImage Implementation
        public event OnFinishedEventHandler OnFinished {
            // Synchronized locks the instance, so concurrent add and remove calls cannot lose a
            // handler while delegates are combined.
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                m_OnFinishedEvent = (OnFinishedEventHandler)System.Delegate.Combine(m_OnFinishedEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                m_OnFinishedEvent = (OnFinishedEventHandler)System.Delegate.Remove(m_OnFinishedEvent, value);
            }
        }
        public event OnFailedEventHandler OnFailed {
            [MethodImpl(MethodImplOptions.Synchronized)]
            add {
                m_OnFailedEvent = (OnFailedEventHandler)System.Delegate.Combine(m_OnFailedEvent, value);
            }
            [MethodImpl(MethodImplOptions.Synchronized)]
            remove {
                m_OnFailedEvent = (OnFailedEventHandler)System.Delegate.Remove(m_OnFailedEvent, value);
            }
        }

        #endregion IPrintImage Implementation

        #region Public Constructors
        public PrintPDFImage(
            ITest Test,
            string BasePrinterName)
            : this(Test, BasePrinterName, FINISH_TIMER_PROC_DELAY) {
        }
        public PrintPDFImage(
            ITest Test,
            string BasePrinterName,
            int FinishTimerProcDelay) {
            m_JobAddedEvent = new AutoResetEvent(false);
            m_BasePrinterName = BasePrinterName;
            m_FinishTimerProcDelay = FinishTimerProcDelay;
            m_Test = Test;
        }
        #endregion Public Constructors

        #region Public Methods

        /// <summary>
        /// JobStartTimeout is how many milliseconds to wait for a print job to appear. Errors are
        /// caught and sent to OnFailed rather than thrown. Success is reported later through
        /// OnFinished.
        /// </summary>
        public void WriteImage(int JobStartTimeout) {
            IPersistent2 old = null;
            RegistryKey registryKey = null;
            MDWClass mdw = null;
            object oMDW = null;

            try {
                cancelled = false;

                m_MDWMessageMonitor = new MDWMessageMonitor();
                // Hooks the main window of the running application, so a WM_CANCELMODE there can
                // hook the print progress dialog.
                m_MDWMessageMonitor.AssignHandle(CardioPerfectInfo.Window.Handle);

                m_PrintManager = new PrintManager();
                m_PrintManager.PrinterName = m_BasePrinterName;

                m_PrinterQueue = m_PrintManager.GetPrintQueue();
                // The job-added signal and the empty-queue check react to every job in the queue,
                // so a pending job would be taken for this print. The method refuses to start
                // instead.
                if (m_PrinterQueue.NumberOfJobs > 0) {
                    throw new Exception("Image Printer has one or more print jobs pending");
                }

                // A Paused queue is resumed and then handled as Normal through goto case. Any
                // other status throws.
                switch (m_PrinterQueue.Status) {
                    case PrintQueueStatus.Paused:
                        m_PrinterQueue.Resume();
                        goto case PrintQueueStatus.Normal;
                    default:
                        throw new Exception(string.Format("Image Printer is not ready, status = '{0}'", Enum.GetName(typeof(PrintQueueStatus), m_PrinterQueue.Status)));
                    case PrintQueueStatus.Normal:
                        // Each attribute fix is committed separately and only when needed. Offline
                        // is cleared, printing while spooling is allowed, and the queue is
                        // enabled.
                        if ((m_PrinterQueue.Attributes & PrintQueueAttributes.Work_Offline) == PrintQueueAttributes.Work_Offline) {
                            m_PrinterQueue.Attributes &= ~PrintQueueAttributes.Work_Offline;
                            m_PrinterQueue.Commit();
                        }
                        if ((m_PrinterQueue.Attributes & PrintQueueAttributes.Do_Not_Print_While_Spooling) == PrintQueueAttributes.Do_Not_Print_While_Spooling) {
                            m_PrinterQueue.Attributes &= ~PrintQueueAttributes.Do_Not_Print_While_Spooling;
                            m_PrinterQueue.Commit();
                        }
                        if ((m_PrinterQueue.Attributes & PrintQueueAttributes.Enable_Queue) != PrintQueueAttributes.Enable_Queue) {
                            m_PrinterQueue.Attributes |= PrintQueueAttributes.Enable_Queue;
                            m_PrinterQueue.Commit();
                        }

                        m_TempDir = Environment.GetEnvironmentVariable("TEMP");
                        // GetRandomFileName returns a name like "ab12cd34.efg". Replacing the dot
                        // gives "ab12cd34_efg", so ChangeExtension later yields "ab12cd34_efg.pdf"
                        // rather than replacing the random extension.
                        m_TempFile = Path.GetRandomFileName().Replace('.', '_');

                        // The settings go under HKCU\Software\<BasePrinterName>. FinishTimerProc
                        // writes them back to "0", empty and 0 once printing is over.
                        registryKey = Registry.CurrentUser.CreateSubKey("Software\\" + m_BasePrinterName);
                        if (registryKey != null) {
                            registryKey.SetValue("BypassSaveAs", "1", RegistryValueKind.String);
                            registryKey.SetValue("OutputFile", Path.ChangeExtension(Path.Combine(m_TempDir, m_TempFile), Enum.GetName(typeof(FileExtension), FileExtension.pdf)), RegistryValueKind.String);
                            registryKey.SetValue("CombinePDFs", 0x00000100, RegistryValueKind.DWord);
                            registryKey.Close();
                        } else {
                            // CreateSubKey returned no key. The last Win32 error becomes the
                            // message of a new Win32Exception with the same error code.
                            Win32Exception w32Exception = new Win32Exception(Marshal.GetLastWin32Error());
                            throw new Win32Exception(w32Exception.NativeErrorCode, "Unable to access the registry: " + w32Exception.Message);
                        }

                        // A leftover file at the output path is removed, so the path handed to
                        // OnFinished holds only this print's output.
                        if (File.Exists(Path.ChangeExtension(Path.Combine(m_TempDir, m_TempFile), Enum.GetName(typeof(FileExtension), FileExtension.pdf)))) {
                            File.Delete(Path.ChangeExtension(Path.Combine(m_TempDir, m_TempFile), Enum.GetName(typeof(FileExtension), FileExtension.pdf)));
                        }

                        // Handlers are attached and monitoring starts before printing, so the
                        // JobAdded event for this job is not missed.
                        m_PrinterQueue.JobAdded += new OnJobAdded(PrinterQueue_JobAdded);
                        m_PrinterQueue.JobDeleted += new OnJobDelete(PrinterQueue_JobDeleted);

                        m_PrinterQueue.MonitorJobs();

                        oMDW = Marshal.GetActiveObject(CardioPerfectInfo.ProgID);
                        mdw = (MDWClass)Marshal.CreateWrapperOfType(oMDW, typeof(MDWClass));
                        old = (IPersistent2)mdw.CurrentTest();
                        // Prints only when the application's current test has the same ID string
                        // as the test given to the constructor. A null current test or a different
                        // ID throws instead.
                        if (old != null && string.Compare(((IPersistent2)m_Test).GetIdAsString(), old.GetIdAsString()) == 0) {
                            m_PrintManager.SetDefault();
                            mdw.PrintSelectedFormats();
                        } else {
                            throw new ApplicationException("The test was changed before image file creation could begin");
                        }

                        // WaitOne returns false when no job is added within JobStartTimeout
                        // milliseconds, and that is reported as a failure.
                        if (!m_JobAddedEvent.WaitOne(JobStartTimeout)) {
                            throw new ApplicationException("No output was created - please check the print settings for this module");
                        }

                        // Cancellation is checked only once the job has started. Setting cancelled
                        // also keeps FinishTimerProc from raising OnFinished.
                        if (m_MDWMessageMonitor.Cancelled) {
                            cancelled = true;
                            throw new ApplicationException("Image file creation has been cancelled");
                        }

                        break;
                }
            } catch (Exception e) {
                if (m_OnFailedEvent != null) {
                    m_OnFailedEvent(this, new FailedEventArgs(e));
                }
            } finally {
                // On every path, the COM reference from GetActiveObject is released and the window
                // hook is removed. Cancel monitoring therefore lasts only while this method runs.
                old = null;
                mdw = null;
                if (oMDW != null) {
                    Marshal.ReleaseComObject(oMDW);
                    oMDW = null;
                }
                if (registryKey != null) {
                    registryKey.Close();
                    registryKey = null;
                }
                if (m_MDWMessageMonitor != null) {
                    m_MDWMessageMonitor.ReleaseHandle();
                    m_MDWMessageMonitor = null;
                }
            }
        }
        #endregion Public Methods

        #region Print Queue Event Handlers
        private void PrinterQueue_JobAdded(RenbeTor.Printing.PrintJob Job) {
            m_JobAddedEvent.Set();
        }
        private void PrinterQueue_JobDeleted(RenbeTor.Printing.PrintJob Job) {
            try {
                m_PrinterQueue.Refresh();
                if (m_PrinterQueue.NumberOfJobs == 0) {
                    // Each time the queue empties, the pending count goes up and a one-shot timer
                    // starts after m_FinishTimerProcDelay. Any exception here is swallowed.
                    Interlocked.Increment(ref m_JobCheck);
                    lock (m_FinishTimers) {
                        m_FinishTimers.Add(new Timer(new TimerCallback(FinishTimerProc), null, m_FinishTimerProcDelay, Timeout.Infinite));
                    }
                }
            } catch (Exception) {
            }
        }
        #endregion Print Queue Event Handlers

        #region Timer Callback
        private void FinishTimerProc(object state) {
            if (m_PrinterQueue != null) {
                m_PrinterQueue.Refresh();
                // Example with a 1000 ms delay: deletions at 0 and 300 ms raise the count to 2.
                // The first timer brings it to 1 and does nothing. The second brings it to 0 and
                // finishes if the queue is still empty and there was no cancel.
                if ((0 == Interlocked.Decrement(ref m_JobCheck)) && m_PrinterQueue.NumberOfJobs == 0 && !cancelled) {
                    // The printer's registry settings are reset before OnFinished reports the PDF
                    // path. That path is rebuilt from the same TEMP folder and random name that
                    // WriteImage configured.
                    using (RegistryKey registryKey = Registry.CurrentUser.CreateSubKey("Software\\" + m_BasePrinterName)) {
                        if (registryKey != null) {
                            registryKey.SetValue("BypassSaveAs", "0", RegistryValueKind.String);
                            registryKey.SetValue("OutputFile", string.Empty, RegistryValueKind.String);
                            registryKey.SetValue("CombinePDFs", 0x00000000, RegistryValueKind.DWord);
                            registryKey.Close();
                        }
                    }
                    if (m_OnFinishedEvent != null) {
                        m_OnFinishedEvent(this, new FinishedEventArgs(m_Test, Path.ChangeExtension(Path.Combine(m_TempDir, m_TempFile), Enum.GetName(typeof(FileExtension), FileExtension.pdf))));
                    }
                }
            }
        }
        #endregion Timer Callback

        #region IDisposable Implementation
        public void Dispose() {
            Dispose(true);
            GC.SuppressFinalize(this);
        }
        /// <summary>
        /// Disposes the queue and every finish timer. disposed is set even when Disposing is false,
        /// so a second call does nothing.
        /// </summary>
        private void Dispose(bool Disposing) {
            if (!disposed) {
                if (Disposing) {
                    if (m_PrinterQueue != null) {
                        m_PrinterQueue.Dispose();
                        m_PrinterQueue = null;
                    }
                    m_PrintManager = null;
                    lock (m_FinishTimers) {
                        foreach (Timer finishTimer in m_FinishTimers) {
                            finishTimer.Dispose();
                        }
                        m_FinishTimers.Clear();
                    }
                }
            }
            disposed = true;
        }
        #endregion IDisposable Implementation
    }
}
