using System;
using System.Web.Services.Protocols;
using Dorrezo.Sdk.Common;
using Dorrezo.Sdk.Runtime.Spi.Diagnostics;

namespace Dorrezo.Sdk.Runtime.Spi
{
	/// <summary>
	/// A base class implementing IInitializable to cleanly implement a default initialization behavior.
	/// </summary>
	public class RuntimeService : IInitializable
	{
		/// <summary>
		/// Static, so the log set by the most recent Init of any subclass is shared by all of them.
		/// </summary>
		protected static ILog _Log;

		private ILscContext _Context;

		protected ILscContext Context
		{
			get { return _Context; }
		}

		/// <summary>
		/// Initializes the SDK service in a default way. Current implementation stores the context argument and obtains the log.
		/// </summary>
		/// <param name="context">Contextual parameters of the SDK service</param>
		public virtual void Init(ILscContext context)
		{
			_Context = context;
			_Log = LogManager.GetLog(this.GetType());
		}
		
		/// <summary>
		/// Default implementation.  Subclasses will likely want to override this and 
		/// perform any necessary pre-processing.
		/// </summary>
		protected virtual void BeforeInvoke()
		{
			// Log-context setup must never stop the service call, so any failure here is
			// swallowed.
			try
			{
				CurrentLogContext logContext = CurrentLogContext.GetContext();
				if (_Context != null)
				{
					// This key holds the same text as SdkInternalConstants.SessionIdentifier.
					string sessionId = _Context.Get(ContextScope.Session, "Dorrezo_SessionGuid") as string;
					if (!String.IsNullOrEmpty(sessionId))
					{
						logContext.SessionId = sessionId;
					}
				}

				logContext.ApplicationId = System.Diagnostics.Process.GetCurrentProcess().Id.ToString(System.Globalization.NumberFormatInfo.InvariantInfo);
				logContext.MethodCallId = Guid.NewGuid().ToString();
			}
			catch { }
		}

		/// <summary>
		/// Clears out session and threadContext.
		/// </summary>
		protected virtual void AfterInvoke()
        {
			try
			{
				CurrentLogContext logContext = CurrentLogContext.GetContext();
				logContext.Invalidate();
			}
			catch { }
		}

		protected virtual Exception HandleException(Exception e)
		{
			SoapException soapException = e as SoapException;
			if (soapException != null)
			{
				String name = soapException.Code.Name;
				// A fault code name like "A/B" becomes code "B" in code system "A" with an empty
				// version; any other form is returned unchanged.
				String[] qn = name.Split('/');
				if (qn.Length == 2)
				{
					CodedValue cv = new CodedValue(qn[1], new CodeSystem(qn[0], String.Empty));
					BackendException bee = new BackendException(e.Message, e, cv);
					// The fault may carry no Detail element; the detail text is then null.
					bee.Detail = soapException.Detail != null ? soapException.Detail.InnerText : null;
					_Log.Warn(bee);
					return bee;
				}
			}
			return e;
		}

		protected virtual void SetModuleName(SdkException e)
		{
			if (e != null)
			{
				if (_Context != null && _Context.ServiceQualifier != null)
				{
					e.Module = _Context.ServiceQualifier.ModuleName;
				}
			}
		}
	}
}
