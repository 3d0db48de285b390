using System;
using Dorrezo.Sdk.Runtime.Services;

namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
   /// <summary>
   /// Logging factory, used for creating new instances of log to operate on.
   /// <para>
   /// By default the built in simple log will be used, however a custom <see cref="ILogFactory"/> could
   /// also be specified in the configuration.
   /// </para>
   /// </summary>
   public static class LogManager
   {
      /// <summary>
      /// Null until the first GetLog or Configure call; the factory is built lazily.
      /// </summary>
      private static ILogFactory _LogFactory = null;

      /// <summary>
      /// Gets an instance of a log using the specified type
      /// as the name of the log.
      /// </summary>
      /// <param name="type">The type of the log.</param>
      /// <returns>Instance of log for the specified type.</returns>
      /// <exception cref="ArgumentNullException">
      /// If <paramref name="type"/> is <c>null</c>
      /// </exception>
      public static ILog GetLog(Type type)
      {
         if (type == null)
         {
            throw new ArgumentNullException("type");
         }
         // The full type name is the log name, so logs for one class share a single name.
         return GetLog(type.FullName);
      }
      
      /// <summary>
      /// Called to (re)configure all existing instances.
      /// </summary>
      public static void Configure()
      {
         //if using a custom factory and this hasn't been initiailized
         //do so now.
         if (!string.IsNullOrEmpty(LogConfiguration.LogFactoryImplementation))
         {
            // A name that cannot be resolved gives null and is skipped, leaving the current
            // factory or the simple default in use.
            Type factoryType = Type.GetType(LogConfiguration.LogFactoryImplementation);
            if (factoryType != null)
            {
               // An existing factory of the same type is kept, so reconfiguring does not throw
               // away its logs.
               if (_LogFactory == null ||
                   _LogFactory.GetType() != factoryType)
               {
                  // Instantiate a new instance
                  _LogFactory = Activator.CreateInstance(factoryType) as ILogFactory;
               }
            }
         }

         // Go back to the default factory
         if (_LogFactory == null)
         {
            // Ensures a factory is always set before Configure is called on it.
            _LogFactory = new SimpleLogFactory();
         }

         //now configure the factory
         _LogFactory.Configure();
      }

      private static void LogConfiguration_PropertyChanged(object sender, EventArgs e)
      {
         Configure();
      }

      /// <summary>
      /// Gets an instance of a log using the specified name.
      /// </summary>
      /// <param name="name">The name of the log.</param>
      /// <returns>Instance of log for the specified name.</returns>
      public static ILog GetLog(String name)
      {
         // The change handler is attached only on this first-use path, so any later change in the
         // log settings reconfigures logging.
         if (_LogFactory == null)
         {
            Configure();
            LogConfiguration.PropertyChanged += new EventHandler(LogConfiguration_PropertyChanged);
         }
         return _LogFactory.GetInstance(name);
      }
   }
}
