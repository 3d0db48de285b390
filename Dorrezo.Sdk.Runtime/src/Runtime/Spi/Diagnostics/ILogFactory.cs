namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
	/// <summary>
	/// Logging framework implementations must provide a custom impelmentation
	/// of  the loggign framework as either a CAB module or any OS specific
	/// other mechansim that supports inter process diagnostics. Configure method
	/// is usually provided as part of the code and it must not depend on any 
	/// external configuraiton mechanisms.
	/// </summary>
	internal interface ILogFactory
	{
		/// <summary>
		/// Logging framework implementations can optionally define a default 
		/// static configuration such as logging levels that for the given
		/// environment. Most examples for this will be file directory/network
		/// logging structures where the configure method will create any 
		/// appropriate directory structures.
		/// </summary>
		void Configure();
		/// <summary>
		/// This method will create an instance of the logging class. Logging
		/// class may be platform/implementation specific.
		/// </summary>
		ILog GetInstance(string name);
	}

	/// <summary>
	/// Pre-defined logging levels supported by all versions of the logging
	/// framework. Loggign framework should support all of the log levels provided
	/// but can define any number of additional levels if it is required.
	/// </summary>
	internal enum LogLevel
	{
		/// <summary>
		/// Indicates log messages of TRACE log level
		/// </summary>
		Trace,
		/// <summary>
		/// Indicates log messages of DEBUG log level
		/// </summary>
		Debug,
		/// <summary>
		/// Indicates log messages of INFO log level
		/// </summary>
		Info,
		/// <summary>
		/// Indicates log messages of WARN log level
		/// </summary>
		Warn,
		/// <summary>
		/// Indicates log messages of ERROR log level
		/// </summary>
		Error,
		/// <summary>
		/// Turns off all loggign levels
		/// </summary>
		Off
	}
}
