// Written from the callers in 220 (the property editors): the exception raised while a property value was set.
using System;

namespace ImageGear.ART.Windows.Controls.MarkPropertyGrid
{
    internal class ExceptionEventArgs : EventArgs
    {
        public ExceptionEventArgs(Exception exception)
        {
            EventException = exception;
        }

        public Exception EventException { get; private set; }
    }
}
