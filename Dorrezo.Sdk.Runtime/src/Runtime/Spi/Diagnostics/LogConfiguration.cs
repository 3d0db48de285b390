using System;
using Dorrezo.Sdk.Runtime.Services;

namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
   /// <summary>
   /// Internally used logging configuration.  You are able to specify two properties simple
   /// log logfile naem and the Log level of messages to display.  Also via sdk.log.factory, 
   /// you can specify the Log factory you would like to use if not using the built in SimpleLog
   /// </summary>
   internal static class LogConfiguration
   {
      internal static event EventHandler PropertyChanged;

      /// <summary>
      /// The default names the built-in factory, so Configure always finds a type name unless it is
      /// set to empty.
      /// </summary>
      private static string _LogFactoryImplementation = typeof(SimpleLogFactory).FullName;
      /// <summary>
      /// Logging is off until a level is set.
      /// </summary>
      private static string _SimpleLogLevel = "OFF";
      private static string _SimpleLogFilename;


      internal static string SimpleLogLevel
      {
         get
         {
            return _SimpleLogLevel;
         }
         set
         {
            // Setting the same value raises no event, which avoids needless reconfiguration.
            if (_SimpleLogLevel != value)
            {
               _SimpleLogLevel = value;
               OnPropertyChanged();
            }
         }
      }

      internal static string SimpleLogFilename
      {
         get
         {
            return _SimpleLogFilename;
         }
         set
         {
            if (_SimpleLogFilename != value)
            {
               _SimpleLogFilename = value;
               OnPropertyChanged();
            }
         }
      }

      internal static string LogFactoryImplementation
      {
         get
         {
            return _LogFactoryImplementation;
         }
         set
         {
            if (_LogFactoryImplementation != value)
            {
               _LogFactoryImplementation = value;
               OnPropertyChanged();
            }
         }
      }

      private static void OnPropertyChanged()
      {
         // Copying the delegate first keeps a handler removed on another thread from causing a
         // null call.
         EventHandler handler = PropertyChanged;
         if (null != handler)
         {
            // Sender and arguments are both null; handlers must not rely on them.
            handler(null, null);
         }
      }
   }
}
