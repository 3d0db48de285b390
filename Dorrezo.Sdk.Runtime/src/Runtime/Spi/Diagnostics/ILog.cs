using System;

namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
	/// <summary>
	/// API exposed by the logging subsytem/framework.
	/// </summary>
	public interface ILog
	{
		/// <summary>
		/// Log an object of object with TRACE log level
		/// </summary>
		/// <param name="message">any object to log</param>
		void Trace(object message);

		/// <summary>
		/// Log an object of object with DEBUG log level
		/// </summary>
		/// <param name="message">any object to log</param>
		void Debug(object message);

		/// <summary>
		/// Log an object of object with INFO log level
		/// </summary>
		/// <param name="message">any object to log</param>
		void Info(object message);

		/// <summary>
		/// Log an object of object with WARN log level
		/// </summary>
		/// <param name="message">any object to log</param>
		void Warn(object message);

		/// <summary>
		/// Log an object of object with ERROR log level
		/// </summary>
		/// <param name="message">any object to log</param>
		void Error(object message);

		/// <summary>
		/// Formatted output of messages.
		/// </summary>
		/// <param name="message">message format</param>
		/// <param name="parameterList">optional parameter list</param>
		void Trace(string message, params object[] parameterList);
		
		/// <summary>
		/// Formatted output of messages.
		/// </summary>
		/// <param name="message">message format</param>
		/// <param name="parameterList">optional parameter list</param>
		void Debug(string message, params object[] parameterList);
		
		/// <summary>
		/// Formatted output of messages.
		/// </summary>
		/// <param name="message">message format</param>
		/// <param name="paramterList">optional parameter list</param>
		void Info(string message, params object[] paramterList);
		
		/// <summary>
		/// Formatted output of messages.
		/// </summary>
		/// <param name="message">message format</param>
		/// <param name="paramterList">optional parameter list</param>
		void Warn(string message, params object[] paramterList);
		
		/// <summary>
		/// Formatted output of messages.
		/// </summary>
		/// <param name="message">message format</param>
		/// <param name="paramterList">optional parameter list</param>
		void Error(string message, params object[] paramterList);

		/// <summary>
		/// Log an exception with path information.
		/// </summary>
		/// <param name="message">message format</param>
		/// <param name="exc">an exception</param>
		void Info(string message, Exception exc);
	
		/// <summary>
		/// Log an exception with path information.
		/// </summary>
		/// <param name="message">message format</param>
		/// <param name="exc">an exception</param>
		void Warn(string message, Exception exc);
	
		/// <summary>
		/// Log an exception with path information.
		/// </summary>
		/// <param name="message">message format</param>
		/// <param name="exc">an exception</param>
		void Error(string message, Exception exc);

		/// <summary>
		/// Log an exception.
		/// </summary>
		/// <param name="exc"></param>
		void Info(Exception exc);

		/// <summary>
		/// Log an exception.
		/// </summary>
		/// <param name="exc"></param>
		void Warn(Exception exc);

		/// <summary>
		/// Log an exception.
		/// </summary>
		/// <param name="exc"></param>
		void Error(Exception exc);

		/// <summary>
		/// Checks whether a trace log level is enabled in the logging framework.
		/// </summary>
		/// <returns></returns>
		bool IsTraceEnabled();

		/// <summary>
		/// Checks whether a Debug log level is enabled in the loggign frmaework.
		/// </summary>
		/// <returns></returns>
		bool IsDebugEnabled();

		/// <summary>
		/// Checks whether an Info log level is enabled in the logging framework.
		/// </summary>
		/// <returns></returns>
		bool IsInfoEnabled();

		/// <summary>
		/// Checks whether a Warn log level is enabled in the logging framewotk.
		/// </summary>
		/// <returns></returns>
		bool IsWarnEnabled();

		/// <summary>
		/// Checks whether an Error log level is enabled in the logging framework.
		/// </summary>
		/// <returns></returns>
		bool IsErrorEnabled();
	}
}
