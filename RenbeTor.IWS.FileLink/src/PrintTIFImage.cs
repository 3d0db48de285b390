/*
 * Produces a TIF of a test by printing the running COM application's selected formats to an image
 * printer queue. The printer is configured through an INI script rather than the registry.
 * WriteImage prepares the queue, copies the script to TEMP, points its Save section at a random
 * output name, confirms the same test is current, prints, and waits for a job. Queue deletions
 * start one-shot timers, and the last one to fire with the queue empty raises OnFinished with the
 * TIF path. Errors in WriteImage go to OnFailed.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using System.Threading;
using System.IO;
using RenbeTor.Printing;
using CcBase;
using CCMDW;

namespace RenbeTor.IWS.FileLink {
    [ComVisible(false)]
    internal class PrintTIFImage : IPrintImage, IDisposable {
        #region Member Variables
        private const int FINISH_TIMER_PROC_DELAY = 1000;
        private OnFinishedEventHandler m_OnFinishedEvent;
        private OnFailedEventHandler m_OnFailedEvent;
        private MDWMessageMonitor m_MDWMessageMonitor;
        /// <summary>
        /// Static, like m_PrinterQueue and m_Test, so these values are shared by every
        /// PrintTIFImage instance. They hold whatever the latest constructor or WriteImage call
        /// assigned.
        /// </summary>
        private static RenbeTor.Printing.PrintManager m_PrintManager = null;
        private static RenbeTor.Printing.PrinterQueue m_PrinterQueue = null;
        private AutoResetEvent m_JobAddedEvent;
        private readonly int m_FinishTimerProcDelay;
        private static object m_Test;        
        /// <summary>
        /// Number of pending finish checks. Only the timer that decrements it to zero may report
        /// completion.
        /// </summary>
        private long m_JobCheck;
        /// <summary>
        /// Untyped list of the one-shot finish timers. It is locked on itself and emptied in
        /// Dispose.
        /// </summary>
        private readonly System.Collections.ArrayList m_FinishTimers = new System.Collections.ArrayList();
        private bool disposed = false;
        private bool cancelled = false;
        private string m_INIFileName = string.Empty;
        private string m_TempFile = string.Empty;
        private string m_TempDir = string.Empty;
        private readonly string m_BasePrinterName = string.Empty;
        private readonly string m_TIFPrinterScriptFile = string.Empty;

        #endregion Member Variables

        #region Win32 Methods
        [DllImport("kernel32.dll", SetLastError=true, CharSet=CharSet.Auto)]
        private static extern bool WritePrivateProfileString(string lpAppName, string lpKeyName, string lpString, string lpFileName);
        #endregion Win32 Methods

        #region IPrintImage Implementation
        public event OnFinishedEventHandler OnFinished {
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
        public PrintTIFImage(
            ITest Test,
            string BasePrinterName,
            string ScriptFile) : this(Test, BasePrinterName, ScriptFile, FINISH_TIMER_PROC_DELAY)
        {
        }

        public PrintTIFImage(
            ITest Test,
            string BasePrinterName,
            string ScriptFile,
            int FinishTimerProcDelay)
        {
            m_JobAddedEvent = new AutoResetEvent(false);
            m_BasePrinterName = BasePrinterName;
            m_TIFPrinterScriptFile = ScriptFile;
            m_FinishTimerProcDelay = FinishTimerProcDelay;
            m_Test = Test;
        }
        #endregion Public Constructors

        #region Public Methods

        /// <summary>
        /// Errors are caught and sent to OnFailed instead of being thrown. Success is reported
        /// later, from a thread-pool timer callback, through OnFinished.
        /// </summary>
        public void WriteImage(int JobStartTimeout)
        {
            IPersistent2 old = null;
            MDWClass mdw = null;
            object oMDW = null;

            try {
                cancelled = false;
                m_MDWMessageMonitor = new MDWMessageMonitor();
                // Hooks the application's main window, so Escape or the cancel button in its print
                // progress dialog can set Cancelled.
                m_MDWMessageMonitor.AssignHandle(CardioPerfectInfo.Window.Handle);

                m_PrintManager = new PrintManager();
                m_PrintManager.PrinterName = m_BasePrinterName;

                m_PrinterQueue = m_PrintManager.GetPrintQueue();
                // Any job already queued would set off the job-added and empty-queue handling
                // meant for this print, so a non-empty queue is refused.
                if (m_PrinterQueue.NumberOfJobs > 0)
                {
                    throw new Exception("Image Printer has one or more print jobs pending");
                }

                // Paused is resumed and then handled as Normal via goto case. Every other status
                // is rejected.
                switch (m_PrinterQueue.Status)
                {
                    case PrintQueueStatus.Paused:
                        m_PrinterQueue.Resume();
                        goto case PrintQueueStatus.Normal;
                    default:
                        throw new Exception(string.Format("Image Printer is not ready, status = '{0}'", Enum.GetName(typeof(PrintQueueStatus), m_PrinterQueue.Status)));
                    case PrintQueueStatus.Normal:

                        // The three attribute fixes are committed one at a time, each only when
                        // its flag needs changing.
                        if ((m_PrinterQueue.Attributes & PrintQueueAttributes.Work_Offline) == PrintQueueAttributes.Work_Offline)
                        {
                            m_PrinterQueue.Attributes &= ~PrintQueueAttributes.Work_Offline;
                            m_PrinterQueue.Commit();
                        }
                        if ((m_PrinterQueue.Attributes & PrintQueueAttributes.Do_Not_Print_While_Spooling) == PrintQueueAttributes.Do_Not_Print_While_Spooling)
                        {
                            m_PrinterQueue.Attributes &= ~PrintQueueAttributes.Do_Not_Print_While_Spooling;
                            m_PrinterQueue.Commit();
                        }
                        if ((m_PrinterQueue.Attributes & PrintQueueAttributes.Enable_Queue) != PrintQueueAttributes.Enable_Queue)
                        {
                            m_PrinterQueue.Attributes |= PrintQueueAttributes.Enable_Queue;
                            m_PrinterQueue.Commit();
                        }

                        m_TempDir = Environment.GetEnvironmentVariable("TEMP");
                        m_TempFile = Path.GetRandomFileName().Replace('.', '_');

                        // The script keeps its file name but moves into TEMP; for example, a
                        // script named out.ini becomes <TEMP>\out.ini. Copy overwrites an older
                        // copy.
                        m_INIFileName = m_TempDir + '\\' + Path.GetFileName(m_TIFPrinterScriptFile);
                        File.Copy(m_TIFPrinterScriptFile, m_INIFileName, true);
                        // File.Copy carries the source's attributes over, so ReadOnly is cleared
                        // here to let the following writes change the copy.
                        File.SetAttributes(m_INIFileName, File.GetAttributes(m_INIFileName) & ~FileAttributes.ReadOnly);

                        // The Save section gets TEMP as its directory and the random name without
                        // an extension. The .tif path reported later is built from the same two
                        // values.
                        WritePrivateProfileString("Save", "Prompt", "0", m_INIFileName);
                        WritePrivateProfileString("Save", "Append", "1", m_INIFileName);
                        WritePrivateProfileString("Save", "Output directory", m_TempDir, m_INIFileName);
                        WritePrivateProfileString("Save", "Output filename", m_TempFile, m_INIFileName);
                        // An older file at that path is removed, so the reported path holds only
                        // this print's output.
                        if (File.Exists(Path.ChangeExtension(Path.Combine(m_TempDir, m_TempFile), Enum.GetName(typeof(FileExtension), FileExtension.tif))))
                        {
                            File.Delete(Path.ChangeExtension(Path.Combine(m_TempDir, m_TempFile), Enum.GetName(typeof(FileExtension), FileExtension.tif)));
                        }

                        // Subscribing and starting monitoring before printing keeps the JobAdded
                        // event for this job from being missed.
                        m_PrinterQueue.JobAdded += new OnJobAdded(PrinterQueue_JobAdded);
                        m_PrinterQueue.JobDeleted += new OnJobDelete(PrinterQueue_JobDeleted);

                        m_PrinterQueue.MonitorJobs();

                        oMDW = Marshal.GetActiveObject(CardioPerfectInfo.ProgID);
                        mdw = (MDWClass)Marshal.CreateWrapperOfType(oMDW, typeof(MDWClass));
                        old = (IPersistent2)mdw.CurrentTest();
                        // Printing goes ahead only when the application's current test has the
                        // same ID string as the test in m_Test. A null current test or a different
                        // ID fails.
                        if (old != null && string.Compare(((IPersistent2)m_Test).GetIdAsString(), old.GetIdAsString()) == 0) {
                            m_PrintManager.SetDefault();
                            mdw.PrintSelectedFormats();
                        } else {
                            throw new ApplicationException("The test was changed before image file creation could begin");
                        }

                        // If no job appears within JobStartTimeout milliseconds, this is reported
                        // as missing output.
                        if (!m_JobAddedEvent.WaitOne(JobStartTimeout)) {
                            throw new ApplicationException("No output was created - please check the print settings for this module");
                        }

                        // The cancel flag is read once the job exists. Setting cancelled keeps
                        // FinishTimerProc from reporting success.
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
                // On every path, the COM reference is released and the main window unhooked, so
                // cancel monitoring lasts only while this method runs.
                old = null;
                mdw = null;
                if (oMDW != null) {
                    Marshal.ReleaseComObject(oMDW);
                    oMDW = null;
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
                // When the queue empties, the pending count rises and a one-shot timer starts. The
                // timer is created before taking the lock, and exceptions here are ignored.
                if (m_PrinterQueue.NumberOfJobs == 0) {
                    Interlocked.Increment(ref m_JobCheck);
                    Timer finishTimer = new Timer(new TimerCallback(FinishTimerProc), null, m_FinishTimerProcDelay, Timeout.Infinite);
                    lock (m_FinishTimers) {
                        m_FinishTimers.Add(finishTimer);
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
                // Example with a 1000 ms delay: two deletions 500 ms apart make the count 2. The
                // first timer leaves 1 and stops. The second reaches 0 and raises OnFinished if
                // the queue is empty and there was no cancel.
                if ((0 == Interlocked.Decrement(ref m_JobCheck)) && m_PrinterQueue.NumberOfJobs == 0 && !cancelled) {
                    if (m_OnFinishedEvent != null) {
                        // Unlike PrintPDFImage, no printer settings are restored here. The INI
                        // copy in TEMP keeps the values WriteImage wrote.
                        m_OnFinishedEvent(this, new FinishedEventArgs(m_Test, Path.ChangeExtension(Path.Combine(m_TempDir, m_TempFile), Enum.GetName(typeof(FileExtension), FileExtension.tif))));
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
        /// Disposing releases the shared queue and stops every finish timer. disposed becomes true
        /// on any call, so repeated calls skip the work.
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
