// Stand-in for the workstation's print-queue library (RenbeTor.Printing): printer selection on top of
// PrinterSettings, and each printer's queue with its state and job events, kept in this process.
using System;
using System.Collections.Generic;
using System.Drawing.Printing;

namespace RenbeTor.Printing
{
    public enum PrintQueueStatus
    {
        Normal,
        Paused,
        Error
    }

    [Flags]
    public enum PrintQueueAttributes
    {
        Enable_Queue = 0x1,
        Do_Not_Print_While_Spooling = 0x200,
        Work_Offline = 0x400
    }

    public class PrintJob
    {
        public PrintJob(string Document)
        {
            this.Document = Document;
        }

        public string Document { get; private set; }
    }

    public delegate void OnJobAdded(PrintJob Job);
    public delegate void OnJobDelete(PrintJob Job);

    public class PrintManager : PrinterSettings
    {
        private static string defaultPrinter;

        /// <summary>Starts on the default printer, as the last SetDefault left it.</summary>
        public PrintManager()
        {
            if (defaultPrinter != null)
            {
                PrinterName = defaultPrinter;
            }
        }

        public void SetDefault()
        {
            defaultPrinter = PrinterName;
        }

        public PrinterQueue GetPrintQueue()
        {
            return new PrinterQueue(PrinterName);
        }

        /// <summary>Prints a document on the default printer: the job enters its queue and leaves it when done.</summary>
        public static void Print(string Document)
        {
            PrinterQueue.Spool(new PrintManager().PrinterName, new PrintJob(Document));
        }
    }

    public class PrinterQueue : IDisposable
    {
        private class Queue
        {
            public readonly List<PrintJob> Jobs = new List<PrintJob>();
            public PrintQueueStatus Status = PrintQueueStatus.Normal;
            public PrintQueueAttributes Attributes = PrintQueueAttributes.Enable_Queue;
            public OnJobAdded Added;
            public OnJobDelete Deleted;
        }

        private static readonly Dictionary<string, Queue> queues = new Dictionary<string, Queue>(StringComparer.OrdinalIgnoreCase);
        private readonly Queue queue;
        private bool monitoring;

        public event OnJobAdded JobAdded;
        public event OnJobDelete JobDeleted;

        internal PrinterQueue(string PrinterName)
        {
            lock (queues)
            {
                if (!queues.TryGetValue(PrinterName ?? string.Empty, out queue))
                {
                    queue = new Queue();
                    queues[PrinterName ?? string.Empty] = queue;
                }
            }
            Refresh();
        }

        public int NumberOfJobs { get; private set; }
        public PrintQueueStatus Status { get; private set; }
        public PrintQueueAttributes Attributes { get; set; }

        public void Refresh()
        {
            lock (queue)
            {
                NumberOfJobs = queue.Jobs.Count;
                Status = queue.Status;
                Attributes = queue.Attributes;
            }
        }

        public void Commit()
        {
            lock (queue) queue.Attributes = Attributes;
        }

        public void Resume()
        {
            lock (queue) queue.Status = PrintQueueStatus.Normal;
            Refresh();
        }

        public void MonitorJobs()
        {
            if (monitoring) return;
            lock (queue)
            {
                queue.Added += RaiseJobAdded;
                queue.Deleted += RaiseJobDeleted;
            }
            monitoring = true;
        }

        private void RaiseJobAdded(PrintJob Job)
        {
            if (JobAdded != null) JobAdded(Job);
        }

        private void RaiseJobDeleted(PrintJob Job)
        {
            if (JobDeleted != null) JobDeleted(Job);
        }

        internal static void Spool(string PrinterName, PrintJob Job)
        {
            Queue q;
            lock (queues)
            {
                if (!queues.TryGetValue(PrinterName ?? string.Empty, out q))
                {
                    q = new Queue();
                    queues[PrinterName ?? string.Empty] = q;
                }
            }
            OnJobAdded added;
            OnJobDelete deleted;
            lock (q)
            {
                q.Jobs.Add(Job);
                added = q.Added;
            }
            if (added != null) added(Job);
            lock (q)
            {
                q.Jobs.Remove(Job);
                deleted = q.Deleted;
            }
            if (deleted != null) deleted(Job);
        }

        public void Dispose()
        {
            if (!monitoring) return;
            lock (queue)
            {
                queue.Added -= RaiseJobAdded;
                queue.Deleted -= RaiseJobDeleted;
            }
            monitoring = false;
        }
    }
}
