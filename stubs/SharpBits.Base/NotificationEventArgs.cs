// Stands in for SharpBITS.Base's notification event arguments: the job that an event is about and,
// for errors, what went wrong.
using System;

namespace SharpBits.Base
{
    public class NotificationEventArgs : EventArgs
    {
        public NotificationEventArgs(BitsJob job)
        {
            Job = job;
        }

        public BitsJob Job { get; private set; }
    }

    public class ErrorNotificationEventArgs : NotificationEventArgs
    {
        public ErrorNotificationEventArgs(BitsJob job, Exception error)
            : base(job)
        {
            Error = error;
        }

        public Exception Error { get; private set; }
    }

    public class BitsInterfaceNotificationEventArgs : NotificationEventArgs
    {
        public BitsInterfaceNotificationEventArgs(BitsJob job, Exception error)
            : base(job)
        {
            Message = error == null ? string.Empty : error.Message;
        }

        public string Message { get; private set; }
    }
}
