/*
 * Event data that holds an exception and a message in public fields set by the constructor.
 */
using System;

namespace GalraNo.EMR.BusinessLogic
{
    public class ExceptionEventArgs : EventArgs
    {
        public string msg;
        public Exception ex;

        public ExceptionEventArgs(Exception ex, string msg)
        {
            this.msg = msg;
            this.ex = ex;
        }
    }
}
