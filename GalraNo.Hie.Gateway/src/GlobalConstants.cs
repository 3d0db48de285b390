/*
 * Holds two shared logger names: a RHIO-agnostic log and the XDR service logger.
 */
namespace GalraNo.Hie.Gateway
{
    public static class GlobalConstants
    {
        public const string RhioAgnosticLogName = "HieGateway";
        public const string XdrServiceLoggerName = "xdrServiceLogger";
    }
}
