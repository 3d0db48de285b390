/*
 * Routes formatted log text from anywhere in the assembly to whichever handlers are subscribed to
 * seven static severity events: Trace, Warning, Info, Error, Fatal, Protocol and Critical. Each
 * public method builds one line from its text pieces, appends the module, class and method of the
 * code that called it, and raises the matching event through FireLogEvent. The skipStackFrames
 * counts are chained so that every helper layer adds one frame. The reported location is then the
 * logging call site rather than a frame inside this class. ScopeTrace builds on the same path to
 * log a "start block" line on creation and an "end block" line on disposal.
 */
using System;
using System.Diagnostics;

namespace GalraNo.Ccow.Basic
{
    internal static class LoggerHelper
    {
        #region CriticalMessage
        /// <summary>
        /// Every event in this class is raised with a null sender, because FireLogEvent always
        /// passes null as the first argument.
        /// </summary>
        public delegate void LogTextHandler(object sender, string text);
        public static event LogTextHandler CriticalMessage;
        #endregion

        #region ErrorMessage
        public static event LogTextHandler ErrorMessage;
        #endregion

        #region FatalMessage
        public static event LogTextHandler FatalMessage;
        #endregion

        #region InfoMessage
        public static event LogTextHandler InfoMessage;
        #endregion

        #region ProtocolMessage
        public static event LogTextHandler ProtocolMessage;
        #endregion

        #region TraceMessage
        public static event LogTextHandler TraceMessage;
        #endregion

        #region WarningMessage
        public static event LogTextHandler WarningMessage;
        #endregion

        /// <summary>
        /// Invokes the multicast delegate late-bound; with no subscribers nothing happens, and an
        /// exception thrown by a handler surfaces wrapped in a TargetInvocationException from
        /// DynamicInvoke.
        /// </summary>
        private static void FireLogEvent(Delegate handler, string message)
        {
            if (handler != null)
            {
                handler.DynamicInvoke(null, message);
            }
        }

        #region Trace Message Functions
        /// <summary>
        /// These overloads pass 1 so that the frame of this public method is skipped and the
        /// location names its direct caller.
        /// </summary>
        public static void Trace(params string[] text)
        {
            FireLogEvent(TraceMessage, FormatMessage(1, text));
        }
        public static void Warning(params string[] text)
        {
            FireLogEvent(WarningMessage, FormatMessage(1, text));
        }
        public static void Info(params string[] text)
        {
            FireLogEvent(InfoMessage, FormatMessage(1, text));
        }
        public static void Error(params string[] text)
        {
            FireLogEvent(ErrorMessage, FormatMessage(1, text));
        }
        public static void Fatal(params string[] text)
        {
            FireLogEvent(FatalMessage, FormatMessage(1, text));
        }
        public static void Protocol(params string[] text)
        {
            FireLogEvent(ProtocolMessage, FormatMessage(1, text));
        }
        public static void Critical(params string[] text)
        {
            FireLogEvent(CriticalMessage, FormatMessage(1, text));
        }
        #endregion

        #region Trace Message Functions with Skip ints
        /// <summary>
        /// skipStackFrames counts extra frames between the real call site and this method;
        /// ScopeTrace's constructor passes 2 to hide itself and CreateScopeTrace.
        /// </summary>
        public static void Trace(int skipStackFrames, params string[] text)
        {
            FireLogEvent(TraceMessage, FormatMessage(skipStackFrames + 1, text));
        }
        public static void Warning(int skipStackFrames, params string[] text)
        {
            FireLogEvent(WarningMessage, FormatMessage(skipStackFrames + 1, text));
        }
        public static void Info(int skipStackFrames, params string[] text)
        {
            FireLogEvent(InfoMessage, FormatMessage(skipStackFrames + 1, text));
        }
        public static void Error(int skipStackFrames, params string[] text)
        {
            FireLogEvent(ErrorMessage, FormatMessage(skipStackFrames + 1, text));
        }
        public static void Fatal(int skipStackFrames, params string[] text)
        {
            FireLogEvent(FatalMessage, FormatMessage(skipStackFrames + 1, text));
        }
        public static void Protocol(int skipStackFrames, params string[] text)
        {
            FireLogEvent(ProtocolMessage, FormatMessage(skipStackFrames + 1, text));
        }
        public static void Critical(int skipStackFrames, params string[] text)
        {
            FireLogEvent(CriticalMessage, FormatMessage(skipStackFrames + 1, text));
        }
        #endregion

        /// <summary>
        /// Joins the pieces after a fixed prefix, e.g. Trace("open", "id 5") gives "CCOW - open -
        /// id 5 [LOCATION:module;class;method]"; with no pieces only "CCOW [LOCATION:...]" remains.
        /// </summary>
        private static string FormatMessage(int skipStackFrames, params string[] text)
        {
            string msgResult = "CCOW";
            foreach (string line in text)
            {
                msgResult += " - " + line;
            }
            // The +1 accounts for FormatMessage's own frame before CodeLocation adds its own.
            msgResult += " [LOCATION:" + CodeLocation(skipStackFrames + 1) + "]";
            return msgResult;
        }
        /// <summary>
        /// Passing 1 skips this overload, so the location names whoever called CodeLocation().
        /// </summary>
        private static string CodeLocation()
        {
            return CodeLocation(1);
        }
        private static string CodeLocation(int skipStackFrames)
        {
            // For a plain Trace call this is StackFrame(3): frame 0 CodeLocation, 1 FormatMessage,
            // 2 Trace, 3 the caller being reported.
            var methodInfo = new StackFrame(skipStackFrames + 1, false).GetMethod();
            string strLocation = string.Empty;

            // A frame index past the top of the stack yields no method, leaving the location
            // empty, so the message ends in "[LOCATION:]".
            if (methodInfo != null)
            {
                string moduleName = methodInfo.Module == null ? String.Empty : methodInfo.Module.Name;
                string className = methodInfo.DeclaringType == null ? String.Empty : methodInfo.DeclaringType.ToString();
                string methodName = methodInfo.Name;

                strLocation = String.Format("{0};{1};{2}", moduleName, className, methodName);
            }

            return strLocation;
        }


        #region Use this scope helper to log method traces
        /// <summary>
        /// Disposable marker that brackets a code block with start and end trace lines carrying the
        /// same Details text.
        /// </summary>
        private class ScopeTrace : IDisposable
        {
            bool Disposed = false;
            string Details = string.Empty;

            public ScopeTrace(string details)
            {
                Details = details;
                Disposed = false;

                // Trace(2) becomes StackFrame(5), skipping CodeLocation, FormatMessage, Trace,
                // this constructor and CreateScopeTrace, so the start line names the method that
                // asked for the scope.
                Trace(2, "start block", Details);
            }
            public void Dispose()
            {
                // The flag makes repeated Dispose calls log "end block" only once.
                if (!Disposed)
                {
                    // Dispose is called directly from the using block's method, so one skipped
                    // frame is enough to name that method.
                    Trace(1, "end block", Details);

                    Disposed = true;
                }
            }
        }
        /// <summary>
        /// Meant for a using statement; creation logs the start line and disposal logs the end
        /// line.
        /// </summary>
        public static IDisposable CreateScopeTrace()
        {
            //  we include two skip frames so ScopeTrace constructor call stack is not included
            return new ScopeTrace(string.Empty);
        }
        public static IDisposable CreateScopeTrace(string details)
        {
            //  we include two skip frames so ScopeTrace constructor call stack is not included
            return new ScopeTrace(details);
        }
        #endregion
    }
}
