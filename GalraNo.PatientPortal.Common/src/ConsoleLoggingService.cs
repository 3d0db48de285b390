/*
 * Sends every level of ILoggingService to standard output with no level prefix or timestamp, so
 * Error, Info, Warning and Trace lines look the same. Close has nothing to release.
 */
using System;

namespace GalraNo.PatientPortal.Common
{
    public sealed class ConsoleLoggingService : ILoggingService
    {
        void ILoggingService.Close()
        {
        }

        void ILoggingService.Error(string msg)
        {
            Console.WriteLine(msg);
        }

        void ILoggingService.Error(string msg, params object[] args)
        {
            // string.Format throws FormatException when msg names a placeholder index beyond args,
            // for example "{1}" with only one argument. A stray brace throws the same way.
            Console.WriteLine(string.Format(msg, args));
        }

        void ILoggingService.Info(string msg)
        {
            Console.WriteLine(msg);
        }

        void ILoggingService.Info(string msg, params object[] args)
        {
            Console.WriteLine(string.Format(msg, args));
        }

        void ILoggingService.Warning(string msg)
        {
            Console.WriteLine(msg);
        }

        void ILoggingService.Warning(string msg, params object[] args)
        {
            Console.WriteLine(string.Format(msg, args));
        }

        void ILoggingService.Trace(string msg)
        {
            Console.WriteLine(msg);
        }

        void ILoggingService.Trace(string msg, params object[] args)
        {
            Console.WriteLine(string.Format(msg, args));
        }
    }
}
