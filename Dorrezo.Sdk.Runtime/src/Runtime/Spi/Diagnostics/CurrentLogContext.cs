using System;
using System.Threading;

namespace Dorrezo.Sdk.Runtime.Spi.Diagnostics
{
    /// <summary>
    /// Class for the current and local log context.
    /// </summary>
    public class CurrentLogContext
    {
        private const string Context_Unknown = "unknown";
        private const string Context_Invalid = "invalid";
        private const string Context_NotSet = "notset";
        /// <summary>
        /// The slot name is process-wide, so each thread gets its own context under this one name.
        /// </summary>
        private const string Thread_NamedSlot = "Dorrezo.Sdk.Runtime.Spi.Diagnostics.CurrentLogContext";

        /// <summary>
        /// Fields start as "notset"; the second constructor instead takes its values as given, null
        /// included, and never sets LocalIp.
        /// </summary>
        private string _ApplicationId = Context_NotSet;
        private string _SessionId = Context_NotSet;
        private string _MethodCallId = Context_NotSet;
        private string _RequestId = Context_NotSet;
        private string _LocalIp = Context_NotSet;
        private string _RemoteIp = Context_NotSet;

        /// <summary>
        /// Constructor of the CurrentLogContext class.
        /// </summary>
        internal CurrentLogContext()
        {
        }

        /// <summary>
        /// Constructor of the CurrentLogContext class.
        /// </summary>
        /// <param name="appId">Application id for logging context.</param>
        /// <param name="sessionId">Session id for logging context.</param>
        /// <param name="methodCallId">Method call id for logging context.</param>
        /// <param name="reqId">Request id for logging context.</param>
        /// <param name="remoteIp">Remote ip for logging context.</param>
        internal CurrentLogContext(string appId, string sessionId, string methodCallId, string reqId, string remoteIp)
        {
            this._ApplicationId = appId;
            this._RemoteIp = remoteIp;
            this._RequestId = reqId;
            this._MethodCallId = methodCallId;
            this._SessionId = sessionId;
        }

        /// <summary>
        /// Invalidates the current CurrentLogContext instance.
        /// </summary>
        public void Invalidate()
        {
            // LocalIp is left untouched.
            this._ApplicationId = Context_Invalid;
            this._RemoteIp = Context_Invalid;
            this._RequestId = Context_Invalid;
            this._MethodCallId = Context_Invalid;
            this._SessionId = Context_Invalid;
        }

        /// <summary>
        /// Gets the current context.
        /// </summary>
        /// <returns>Current CurrentLogContext instance.</returns>
        public static CurrentLogContext GetContext()
        {
            // Returns the thread's stored context, creating and storing one on first use, so later
            // calls on the same thread see the same instance and its changes.
            CurrentLogContext ctx = null;

            try
            {
                LocalDataStoreSlot slot = Thread.GetNamedDataSlot(Thread_NamedSlot);

                if (slot != null)
                {
                    object obj = Thread.GetData(slot);
                    ctx = obj as CurrentLogContext;
                }

                if (ctx == null)
                {
                    ctx = new CurrentLogContext();

                    if (slot != null)
                    {
                        Thread.SetData(slot, ctx);
                    }
                }
            }
            catch { }
            finally
            {
                if (ctx == null)
                {
                    // This fallback is not stored in the slot, so each failing call gets a fresh
                    // instance.
                    ctx = new CurrentLogContext(CurrentLogContext.Context_Invalid, CurrentLogContext.Context_Invalid, CurrentLogContext.Context_Invalid, CurrentLogContext.Context_Invalid, CurrentLogContext.Context_Invalid);
                }
            }
            
            return ctx;
        }

        /// <summary>
        /// Application id for logging context.
        /// </summary>
        public string ApplicationId
        {
            get
            {
                return this._ApplicationId;
            }
            set
            {
                this._ApplicationId = value;
            }
        }

        /// <summary>
        /// Session id for logging context.
        /// </summary>
        public string SessionId
        {
            get
            {
                return this._SessionId;
            }
            set
            {
                this._SessionId = value;
            }
        }

        /// <summary>
        /// Request id for logging context.
        /// </summary>
        public string RequestId
        {
            get
            {
                return this._RequestId;
            }
            set
            {
                this._RequestId = value;
            }
        }

        /// <summary>
        /// Method call id for logging context.
        /// </summary>
        public string MethodCallId
        {
            get
            {
                return this._MethodCallId;
            }
            set
            {
                this._MethodCallId = value;
            }
        }

        /// <summary>
        /// Local IP for logging context.
        /// </summary>
        internal string LocalIp
        {
            get
            {
                return this._LocalIp;
            }
            set
            {
                this._LocalIp = value;
            }
        }

        /// <summary>
        /// Remote IP for logging context.
        /// </summary>
        public string RemoteIp
        {
            get
            {
                return this._RemoteIp;
            }
            set
            {
                this._RemoteIp = value;
            }
        }
    }
}
