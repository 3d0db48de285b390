using System;
using System.Linq;
using System.Reflection;

using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;
using System.Text;
using System.Threading;

namespace GalraNo.Hie.Discrete.Parsing.Utils
{
	/// <summary>
	/// Provides the default generic trace bulder
	/// </summary>
	public abstract class InteropTraceProvider
	{
        /// <summary>
        /// Longer messages are cut to this length with "..." appended. For example, a
        /// 4000-character message is logged as 3503 characters.
        /// </summary>
        private const int MAX_DEBUG_MESSAGE_LENGTH = 3500;

		#region Protected Fields

		/// <summary>
		/// This stays null until first use, and each logging method then falls back to
		/// NgInteropTraceTarget.
		/// </summary>
		protected ITraceTarget traceTarget;

		#endregion

		#region Protected Methods

		/// <summary>
		/// Logs the entry of a method.
		/// </summary>
		/// <param name="args">The arguments.</param>
		protected void LogDebugMetodEntry(params string[] args)
		{
			// A null args array logs nothing. Each argument is followed by a space, so ("Foo","x")
			// gives "Entering method Foo x ".
			if (args != null)
			{
				string methodInfo = "Entering method ";
				foreach (string s in args)
				{
					methodInfo += s + " ";
				}
				LogDebug(methodInfo);
			}
		}

		/// <summary>
		/// Logs the entry of a method.
		/// </summary>
		/// <param name="methodBase">The method base.</param>
		protected void LogDebugMetodEntry(MethodBase methodBase)
		{
			StringBuilder builder = new StringBuilder("Entering method ");
			builder.Append(methodBase);
			builder.Append(" Attributes: ");
			builder.Append(methodBase.Attributes);
			builder.Append(" Parameter variables: ");
			// Only parameter names are logged, not their values, and each name is followed by a
			// comma.
			foreach (ParameterInfo parameter in methodBase.GetParameters())
			{
				builder.Append(" ");
				builder.Append(parameter.Name);
				builder.Append(",");
			}
			LogDebug(builder.ToString());
		}

		/// <summary>
		/// Writes the trace.
		/// </summary>
		/// <param name="info">The info.</param>
		protected void WriteTrace(string info)
		{
			if (traceTarget == null)
			{
				traceTarget = new NgInteropTraceTarget();
			}
            
            // Trimming happens before the target sees the message, so no target receives more than
            // the limit plus three characters.
            info = TrimMessage(info);

			traceTarget.WriteTrace(info);
		}

	    private static string TrimMessage(string info)
	    {
	        if (info != null && info.Length > MAX_DEBUG_MESSAGE_LENGTH)
	        {
	            info = string.Format("{0}...", info.Substring(0, MAX_DEBUG_MESSAGE_LENGTH));
	        }
	        return info;
	    }

	    /// <summary>
		/// Logs the debug.
		/// </summary>
		/// <param name="info">The info.</param>
		protected void LogDebug(string info)
		{
			if (traceTarget == null)
			{
				traceTarget = new NgInteropTraceTarget();
			}

            info = TrimMessage(info);
            traceTarget.LogDebug(info);
		}

		/// <summary>
		/// Logs the warning.
		/// </summary>
		/// <param name="info">The info.</param>
		protected void LogWarning(string info)
		{
			if (traceTarget == null)
			{
				traceTarget = new NgInteropTraceTarget();
			}

            info = TrimMessage(info);
            traceTarget.LogWarning(info);
		}

		/// <summary>
		/// Logs the info.
		/// </summary>
		/// <param name="info">The info.</param>
		protected void LogInfo(string info)
		{
			if (traceTarget == null)
			{
				traceTarget = new NgInteropTraceTarget();
			}

            info = TrimMessage(info);
            traceTarget.LogInfo(info);
		}

		/// <summary>
		/// Logs the error.
		/// </summary>
		/// <param name="info">The info.</param>
		protected void LogError(string info)
		{
			if (traceTarget == null)
			{
				traceTarget = new NgInteropTraceTarget();
			}

            info = TrimMessage(info);
            traceTarget.LogError(info);
		}

		/// <summary>
		/// Logs the fatal.
		/// </summary>
		/// <param name="info">The info.</param>
		protected void LogFatal(string info)
		{
			if (traceTarget == null)
			{
				traceTarget = new NgInteropTraceTarget();
			}

            info = TrimMessage(info);
            traceTarget.LogFatal(info);
		}

		#endregion

		/// <summary>
		/// Registers the trace target.
		/// </summary>
		/// <param name="newTraceTarget">The new trace target.</param>
		public void RegisterTraceTarget(ITraceTarget newTraceTarget)
		{
			// Passing null here acts like UnregisterTraceTarget, and the next log call reinstalls
			// the default target.
			traceTarget = newTraceTarget;
		}

		/// <summary>
		/// Unregisters the trace target.
		/// </summary>
		public void UnregisterTraceTarget()
		{
			traceTarget = null;
		}
	}

	/// <summary>
	/// This is the default target. WriteTrace discards its input, and every other level writes to
	/// the console with a fixed prefix.
	/// </summary>
	internal class NgInteropTraceTarget : ITraceTarget
	{
	    private const string MESSAGE_PREFIX = "NgInteropTraceTarget: ";

		#region ITraceTarget Members

		/// <summary>
		/// Writes the trace.
		/// </summary>
		/// <param name="info">The info.</param>
		public void WriteTrace(string info)
		{
			
		}

		/// <summary>
		/// Logs the debug.
		/// </summary>
		/// <param name="info">The info.</param>
		public void LogDebug(string info)
		{
			if (info != null)
			{
			    // The format puts a space after the prefix, which already ends in a space, so the
			    // output has two spaces.
			    string message = string.Format("{0} {1}", MESSAGE_PREFIX, info);
				// Writing happens on a thread-pool thread, so message order is not guaranteed.
				// Console.Write adds no newline, so consecutive messages run together.
				ThreadPool.QueueUserWorkItem(state => Console.Write(state.ToString()), message);
			}
		}

		/// <summary>
		/// Logs the warning.
		/// </summary>
		/// <param name="info">The info.</param>
		public void LogWarning(string info)
		{
			if (info != null)
			{
                string message = string.Format("{0} {1}", MESSAGE_PREFIX, info);
                ThreadPool.QueueUserWorkItem(state => Console.Write(state.ToString()), message);
			}
		}

		/// <summary>
		/// Logs the error.
		/// </summary>
		/// <param name="info">The info.</param>
		public void LogError(string info)
		{
			if (info != null)
			{
                string message = string.Format("{0} {1}", MESSAGE_PREFIX, info);
                ThreadPool.QueueUserWorkItem(state => Console.Write(state.ToString()), message);
			}
		}

		/// <summary>
		/// Logs the info.
		/// </summary>
		/// <param name="info">The info.</param>
		public void LogInfo(string info)
		{
			if (info != null)
			{
                string message = string.Format("{0} {1}", MESSAGE_PREFIX, info);
                ThreadPool.QueueUserWorkItem(state => Console.Write(state.ToString()), message);
			}
		}

		/// <summary>
		/// Logs the fatal.
		/// </summary>
		/// <param name="info">The info.</param>
		public void LogFatal(string info)
		{
			if (info != null)
			{
                string message = string.Format("{0} {1}", MESSAGE_PREFIX, info);
                ThreadPool.QueueUserWorkItem(state => Console.Write(state.ToString()), message);
			}
		}

		#endregion
	}
}

namespace GalraNo.Hie.Discrete.Parsing.Utils
{
  /*
   * Schema type error
   */
  public class SchemaTypeException : System.Exception
  {
    /*
     * Constructor for general schema type exception
     */
    public SchemaTypeException(string text) : base(text)
    {
    }

    /*
     * Constructor for copying foreign exceptions
     */
    public SchemaTypeException(System.Exception other) : base(other.Message)
    {
    }
  }

  /*
   * Parsing error
   */
  public class StringParseException : SchemaTypeException
  {
    /*
     * What made the text unreadable
     */
    public enum ECause
    {
      IllegalChar,
      IllegalDate
    }

    private int position;
    private ECause cause;

    /*
     * Constructor naming the cause of the failure
     */
    public StringParseException(string text, ECause newcause) : base(text)
    {
      cause = newcause;
    }

    /*
     * Constructor for general schema type exception
     */
    public StringParseException(string text, int newposition) : base(text)
    {
      // The failing position is kept for this exception only, and the copying constructor leaves
      // it at zero.
      position = newposition;
    }

    /*
     * Constructor for copying foreign exceptions
     */
    public StringParseException(System.Exception other) : base(other)
    {
    }
  }

  /*
   * Number parsing error
   */
  public class NotANumberException : SchemaTypeException
  {
    /*
     * Constructor for general schema type exception
     */
    public NotANumberException(string text) : base(text)
    {
    }

    /*
     * Constructor for copying foreign exceptions
     */
    public NotANumberException(System.Exception other) : base(other)
    {
    }
  }
}
