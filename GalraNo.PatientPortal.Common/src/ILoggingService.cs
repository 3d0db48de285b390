/*
 * Logging contract with four levels; each takes either a plain message or a format string with
 * arguments, and Close is also provided.
 */
namespace GalraNo.PatientPortal.Common
{
   public interface ILoggingService
   {
      void Close();
      void Error(string msg);
      void Error(string msg,params object[] args);
      void Info(string msg);
      void Info(string msg,params object[] args);
      void Trace(string msg);
      void Trace(string msg,params object[] args);
      void Warning(string msg);
      void Warning(string msg,params object[] args);
   }
}
