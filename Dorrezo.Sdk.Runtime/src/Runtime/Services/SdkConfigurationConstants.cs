namespace Dorrezo.Sdk.Runtime.Services
{
   /// <summary>
   /// Commonly used constants using localized assembly configuration files.
   /// See <see cref="SdkConfiguration"/> for more information.
   /// </summary>
   public class SdkConfigurationConstants
   {
      /// <summary>
      /// transport proxy hostname configuration key:  sdk.transport.proxy.hostname
      /// </summary>
      public const string TransportProxyHostname = "sdk.transport.proxy.hostname";
      /// <summary>
      /// transport proxy port configuration key:  sdk.transport.proxy.port
      /// </summary>
      public const string TransportProxyPort = "sdk.transport.proxy.port";
      /// <summary>
      /// transport proxy no proxy hosts configuration key:  sdk.transport.proxy.noproxyhosts
      /// </summary>
      public const string TransportProxyNoProxyHosts = "sdk.transport.proxy.noproxyhosts";
      /// <summary>
      /// transport connection keep alive configuration key:  sdk.transport.connection.keepalive
      /// </summary>
      public const string TransportConnectionKeepAlive = "sdk.transport.connection.keepalive";
      /// <summary>
      /// transport connection max idle time configuration key:  sdk.transport.connection.maxidletime
      /// </summary>
      public const string TransportConnectionMaxIdleTime = "sdk.transport.connection.maxidletime";
      /// <summary>
      /// transport xml logging path configuration key:  sdk.transport.log.path
      /// </summary>
      public const string TransportLogPath = "sdk.transport.log.path";

      /// <summary>
      /// Log Properties
      /// </summary>
      public const string LogFilename = "sdk.log.filename";
      /// <summary>
      /// log factory configuration key:  sdk.log.factory
      /// </summary>
      public const string LogFactory = "sdk.log.factory";
      /// <summary>
      /// log level configuration key:  sdk.log.level
      /// </summary>
      public const string LogLevel = "sdk.log.level";

      /// <summary>
      /// Application Name/Version Info
      /// </summary>
      public const string ApplicationName = "sdk.application.name";
      /// <summary>
      /// application version configuration key: sdk.application.version
      /// </summary>
      public const string ApplicationVersion = "sdk.application.version";
      /// <summary>
      /// application vendor configuration key: sdk.application.vendor
      /// </summary>
      public const string ApplicationVendor = "sdk.application.vendor";
      /// <summary>
      /// repository path configuration key: sdk.repository.target.path
      /// </summary>
      public const string RepositoryPath = "sdk.repository.target.path";

      /// <summary>
      /// whether to entirely disable service validation configuration key: sdk.validation.disable
      /// </summary>
      public const string ValidationServiceDisable = "sdk.validation.disable"; //setting value to 'true' will disable validation
   }
}
