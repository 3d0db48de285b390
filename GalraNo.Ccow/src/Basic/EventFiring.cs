/*
 * Raises events through a delegate and writes a trace line for each. The four overloads differ
 * only in whether a source and EventArgs are given, passing null for those left out, and a null
 * delegate, meaning no subscribers, is skipped without tracing.
 */
using System;
using System.Diagnostics.CodeAnalysis;

namespace GalraNo.Ccow.Basic
{
    internal static class EventFiring
    {
        public static void FireEvent(string description, Delegate handler)
        {
            FireEventProcessing(description, null, handler, null);
        }
        public static void FireEvent(string description, object source, Delegate handler)
        {
            FireEventProcessing(description, source, handler, null);
        }
        public static void FireEvent(string description, Delegate handler, EventArgs e)
        {
            FireEventProcessing(description, null, handler, e);
        }
        public static void FireEvent(string description, object source, Delegate handler, EventArgs e)
        {
            FireEventProcessing(description, source, handler, e);
        }
        private static void FireEventProcessing(string description, object source, Delegate handler, EventArgs e)
        {
            if (handler != null)
            {
                LoggerHelper.Trace(2, "firing event", description);
                // DynamicInvoke calls each handler in the delegate's list with (source, e), so the
                // delegate must take two arguments; an exception from a handler arrives wrapped in
                // TargetInvocationException.
                handler.DynamicInvoke(source, e);
            }
        }
    }
}
