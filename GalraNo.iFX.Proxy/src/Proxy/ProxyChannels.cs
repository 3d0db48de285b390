using System;
using System.Linq;
using System.ServiceModel;
using System.ServiceModel.Channels;
using GalraNo.iFX.Contract;
using System.Reflection;




namespace GalraNo.iFX.Proxy
{
    /// <summary>
    /// Event data for a lost connection; Proxy identifies the source proxy and DisplayMessage is
    /// text meant for the user.
    /// </summary>
    public class ConnectivityFailureArgs : EventArgs
    {
        public string Proxy { get; private set; }
        public string DisplayMessage { get; private set; }
        public Exception InnerException { get; private set; }

        public ConnectivityFailureArgs(string proxy, string message, Exception innerException)
        {
            this.Proxy = proxy;
            this.DisplayMessage = message;
            this.InnerException = innerException;
        }
    }
    public class ConnectivityRestoreArgs : EventArgs
    {
        public string Proxy { get; private set; }
        public ConnectivityRestoreArgs(string proxy)
        {
            this.Proxy = proxy;
        }
    }
    /// <summary>
    /// Class for centralizing all proxy events
    /// </summary>
    public static class ProxyEvents
    {
        /// <summary>
        /// Connectivity failure event
        /// </summary>
        /// 
        public static event EventHandler<ConnectivityFailureArgs> ConnectivityFailure;
        /// <summary>
        /// Each subscriber is called on its own asynchronous invocation, so handlers run off the
        /// calling thread, in no fixed order, and exceptions they throw do not reach the caller.
        /// </summary>
        internal static void OnConnectivityFailure(ConnectivityFailureArgs args)
        {
            if (ConnectivityFailure != null)
            {
                foreach (EventHandler<ConnectivityFailureArgs> eventHandler in ConnectivityFailure.GetInvocationList())
                {
                    // Handlers that touch the UI need to marshal back to the UI thread.
                    eventHandler.BeginInvoke(null, args, null, null);
                }
            }
        }
        public static event EventHandler<ConnectivityRestoreArgs> ConnectivityRestored;
        internal static void OnConnectivityRestored(ConnectivityRestoreArgs args)
        {
            if (ConnectivityRestored != null)
            {
                foreach (EventHandler<ConnectivityRestoreArgs> eventHandler in ConnectivityRestored.GetInvocationList())
                {
                    eventHandler.BeginInvoke(null, args, null, null);
                }
            }
        }
        /// <summary>
        /// Removes every occurrence of the given handler, not just the last one, as -= would.
        /// </summary>
        public static void Clear(EventHandler<ConnectivityFailureArgs> connectivityFailure)
        {
            if (ConnectivityFailure != null)
                ConnectivityFailure = (EventHandler<ConnectivityFailureArgs>)Delegate.RemoveAll(ConnectivityFailure, connectivityFailure);
        }
        public static void Clear(EventHandler<ConnectivityRestoreArgs> connectivityRestored)
        {
            if (ConnectivityRestored != null)
                ConnectivityRestored = (EventHandler<ConnectivityRestoreArgs>)Delegate.RemoveAll(ConnectivityRestored, connectivityRestored);
        }
        /// <summary>
        /// Subtracting a delegate from itself leaves null, so each loop ends after the first pass.
        /// </summary>
        public static void ClearAll()
        {
            if (ConnectivityFailure != null)
                while (ConnectivityFailure != null)
                    ConnectivityFailure -= ConnectivityFailure;
            if (ConnectivityRestored != null)
                while (ConnectivityRestored != null)
                    ConnectivityRestored -= ConnectivityRestored;
        }

    }
    public abstract partial class ProxyBase<I> : IDisposable where I : class
    {
        /// <summary>
        /// To be implemented bt the derived classes.
        /// Should Create the binding to be used for initializing the channel
        /// </summary>
        /// <returns>Binding</returns>
        protected abstract System.ServiceModel.Channels.Binding CreateBinding();
        /// <summary>
        /// Default TimeSpan to be used till not set by the derived classes.
        /// It defaults to 1 minute
        /// </summary>
        protected virtual TimeSpan DefaultTimeout
        {
            get { return new TimeSpan(0, 1, 0); }
        }
        protected virtual TimeSpan DebugTimeout
        {
            get { return new TimeSpan(0, 10, 0); }
        }
        /// <summary>
        /// Default size of the message that would be sent/recieved using any proxy based on this base class
        /// </summary>
        protected virtual long DefaultMaxMessageSize
        {
            // 104857600 bytes is 100 x 1024 x 1024, which is 100 MB.
            get { return 104857600; }
        }

        /// <summary>
        /// At many instances, the channel that is to be opened after boiler plate coding has to
        /// finally resolve to a derived class based on the class name or the name of the endpoint
        /// </summary>
        /// <returns>Derived class name ending with Manager, irrespective of the proxy is invoked
        /// when the customization with the logger has been done (i.e with Silverlight). Should be 
        /// overriden if the Endpoint inside the web.config for the client sides for the various environments
        /// does not have a corresponding matching endpoint on the app tier
        /// </returns>
        protected virtual string EndpointName
        {
            // For example, a type named X.Silverlight.FooProxy maps to X.FooManager. Every
            // occurrence of "Proxy" is replaced, including those inside namespace parts.
            get
            {
                return GetType().FullName.Replace(".Silverlight", "").Replace("Proxy", "Manager");
            }
        }
        /// <summary>
        /// The factory being created for opening the channel
        /// </summary>
        protected ChannelFactory<I> Factory { get; set; }
        /// <summary>
        /// A single instance id is created for each proxy object and is shared by all of its calls.
        /// </summary>
        protected Guid InstanceId = ProxyHelpers.NewInstanceId();



        protected virtual void ValidateContract()
        {
        }
        /// <summary>
        /// Derived classes where customization on the address would be required like security
        /// </summary>
        /// <param name="baseAddress" type="String">The base address to be appended for creating the complete address with endpoint</param>
        /// <returns>An endpoint address</returns>
        protected virtual EndpointAddress CreateAddress(string baseAddress)
        {
            return new EndpointAddress(baseAddress + (baseAddress.EndsWith("/") ? "" : "/") + EndpointName);
        }

        /// <summary>
        /// Creates a CustomChannelFactory
        /// </summary>
        /// <param name="baseAddress">The base web address part of the URL</param>
        /// <param name="timeout">The timeout parameter</param>
        /// <param name="maxMessageSize">The message size to be used for the initialization of the channel</param>
        /// <returns></returns>
        private ChannelFactory<I> CreateFactory(string baseAddress, TimeSpan timeout, long maxMessageSize)
        {
           
            var binding = CreateBinding();
            return new CustomChannelFactory<I>(binding, CreateAddress(baseAddress), timeout, maxMessageSize);
        }
        /// <summary>
        /// Called by the derived classes to set up all the required parameters.
        /// This sets the proxy to be used for creating the channel factory
        /// and also get a channel created of that particular type of the channel factory
        /// </summary>
        /// <param name="baseAddress" type="String">Base address parameter</param>
        protected void OpenChannel(string baseAddress)
        {
            OpenChannel(baseAddress, DefaultTimeout);
        }
        protected void OpenChannel(string baseAddress, long maxMessageSize)
        {
            OpenChannel(baseAddress, null, DefaultTimeout, maxMessageSize);
        }
        protected void OpenChannel(string baseAddress, TimeSpan callTimeout)
        {
            OpenChannel(baseAddress, null, callTimeout, DefaultMaxMessageSize);
        }
        protected void OpenChannel(string baseAddress, ServerCredentials credentials)
        {
            OpenChannel(baseAddress, credentials, DefaultTimeout, DefaultMaxMessageSize);
        }
        /// <summary>
        /// Called by derived classes for setting all the parameters required and initializing the proxies
        /// </summary>
        /// <param name="baseAddress" type="String">Base address to be given</param>
        /// <param name="credentials" type="ServerCredentials">The user name and password</param>
        /// <param name="callTimeout" type="TimeSpan">The call timeout to be used</param>
        /// <param name="maxMessageSize" type="long">The maximum message size</param>
        protected void OpenChannel(string baseAddress, ServerCredentials credentials, TimeSpan callTimeout, long maxMessageSize)
        {
            // A relative address also passes this check.
            if (!Uri.IsWellFormedUriString(baseAddress, UriKind.RelativeOrAbsolute))
            {
                throw (new NullReferenceException("Invalid base address."));
            }
            ValidateContract();
            //if (debugger is attached):
            if (System.Diagnostics.Debugger.IsAttached && DebugTimeout > callTimeout)
            {
                callTimeout = DebugTimeout;
            }
            // A proxy whose constructor opens the channel again after its base class did drops
            // the earlier channel and factory, so its calls go to the address given last.
            if (Factory != null)
            {
                CloseChannel();
                CloseFactory();
            }
            // The factory must exist before Channel is read, because the getter creates the
            // channel from Factory.
            Factory = CreateFactory(baseAddress, callTimeout, maxMessageSize);
            // Credentials are set before the channel is created, while the factory is still writable.
            if (credentials!= null)
            {
                Factory.Credentials.UserName.UserName = credentials.Username;
                Factory.Credentials.UserName.Password = credentials.Password;
            }
            IContextChannel channel = (IContextChannel)Channel;
            // The operation timeout is set per channel. A channel recreated later by the Channel
            // getter after a fault does not get this value.
            channel.OperationTimeout = callTimeout;

            Factory.Faulted += Factory_Faulted;
        }
        /// <summary>
        /// Event that gets called as soon as the channel gets faulted
        /// </summary>
        protected virtual void Channel_Faulted(object sender, EventArgs args)
        {

        }
        protected virtual void Factory_Faulted(object sender, EventArgs args)
        {

        }
        /// <summary>
        /// Only an opened factory is closed. On a timeout or communication error it is aborted, so
        /// Dispose does not throw for those failures.
        /// </summary>
        protected void CloseFactory()
        {
            if (Factory.State == CommunicationState.Opened)
            {
                try
                {
                    Factory.Close();
                }
                catch (TimeoutException)
                {
                    Factory.Abort();
                }
                catch (CommunicationException)
                {
                    Factory.Abort();
                }
            }
        }
        /// <summary>
        /// The channel is closed before the factory that created it.
        /// </summary>
        public virtual void Dispose()
        {
            CloseChannel();
            CloseFactory();
        }
        
        private object channelLock = new object();
        protected I innerChannel = default(I);
        /// <summary>
        /// Returns the cached channel, replacing it with a new one when it has faulted or closed.
        /// The lock keeps concurrent callers from creating two channels.
        /// </summary>
        protected I Channel
        {
            get
            {
                lock (channelLock)
                {
                    if (!Equals(innerChannel, default(I)))
                    {
                        var inner = innerChannel as ICommunicationObject;
                        if (inner.State == CommunicationState.Faulted || inner.State == CommunicationState.Closed)
                        {
                            innerChannel = default(I);
                        }
                    }
                    if (Equals(innerChannel, default(I)))
                    {
                        // A new channel gets its Faulted handler attached, so every replacement
                        // channel reports faults too.
                        innerChannel = Factory.CreateChannel();
                        ((ICommunicationObject)innerChannel).Faulted += Channel_Faulted;
                    }
                    return innerChannel;
                }
            }
        }
    }
    /// <summary>
    /// Base class to be used for implementing all the proxies, Implements all the stuff required by WCF
    /// </summary>
    public abstract partial class InvocationProxyBase<I> : ProxyBase<I> where I : class
    {
        /// <summary>
        /// To be defined by the derived where all you need to do before the method is being excerted should be done here. Method
        /// got called before the channel is invoked.
        /// </summary>
        /// <param name="methodInfo">Method being called at runtime</param>
        /// <param name="args">Information about the method invocation</param>
        protected abstract void PreInvoke(MethodInfo methodInfo, params object[] args);
        
        /// <summary>
        /// To be defined by the derived where all you need to done after the method executes should be done here. Method
        /// got called in the absolute end, after the channel is invoked.
        /// </summary>
        /// <param name="previousState">The communication state while invoking the request that defined the configuration
        /// of the custom communication channel</param>
        /// <param name="methodInfo">Method being called at runtime</param>
        /// <param name="args">Information about the method invocation</param>
        protected abstract void PostInvoke(CommunicationState previousState, MethodInfo methodInfo, params object[] args);
        /// <summary>
        /// To be defined by the derived classes where the exception can be handled for the method call that just got failed,
        /// returns the exception. If so desired can also return the actual return output for the execution
        /// </summary>
        /// <returns>Exception as captured and thrown in the override, also returns the original return value that method retuns</returns>
        /// <param name="ex">Exception as thrown during invocation of the method calls</param>
        /// <param name="previousState">The communication state while invoking the request that defined the configuration
        /// of the custom communication channel</param>
        /// <param name="methodInfo">Method being called at runtime</param>
        /// <param name="args">Information about the method invocation</param>
        protected abstract T FailedInvoke<T>(Exception ex, CommunicationState previousState, MethodInfo methodInfo, params object[] args);
        /// <summary>
        /// Filter data for InterfaceFilter: an operation name plus the argument values whose
        /// runtime types select the overload.
        /// </summary>
        protected class MethodFilterCriteria
        {
            public string Operation { get; set; }
            public object[] Args { get; set; }
        }
        protected bool InterfaceFilter(Type i, object filterCriteria)
        {
            MethodFilterCriteria filterAttribute = (MethodFilterCriteria)filterCriteria;
            // The overload is matched as FindMethod matches it.
            if (MatchMethod(i, filterAttribute.Operation, filterAttribute.Args) != null)
            {
                return true;
            }
            return false;
        }
        private static bool ArgsMatch(ParameterInfo[] parameters, object[] args)
        {
            return parameters.Length == args.Length && parameters.All(p => args[p.Position] == null
                ? !p.ParameterType.IsValueType || Nullable.GetUnderlyingType(p.ParameterType) != null
                : p.ParameterType.IsAssignableFrom(args[p.Position].GetType()));
        }
        private static MethodInfo MatchMethod(Type i, string operation, object[] args)
        {
            return args == null ? i.GetMethod(operation, Type.EmptyTypes) : (args.Contains(null) ? null : i.GetMethod(operation, args.Select(a => a.GetType()).ToArray())) ?? i.GetMethods().FirstOrDefault(m => m.Name == operation && ArgsMatch(m.GetParameters(), args));
        }
        protected System.Reflection.MethodInfo FindMethod(string operation, params object[] args)
        {
            // Null args selects the parameterless overload. An exact runtime type match is tried
            // first, then any overload whose parameters accept the arguments.
            MethodInfo methodInfo = MatchMethod(typeof(I), operation, args);
            if (methodInfo == null)
            {
                // Builds the error text from the argument type names; this throws instead when
                // args is null or empty.
                throw new NotImplementedException("The method '" + operation + "(" + args.Aggregate((a, n) => (a.GetType()).Name + "," + n.GetType().Name) + ")' could not be found in the contract '" + typeof(I).Name + "'.");
            }
            return methodInfo;
        }
        /// <summary>
        /// Calls without a result are routed through the generic Invoke with Object as the result
        /// type.
        /// </summary>
        protected virtual void Invoke(string operation, params object[] args)
        {
            Invoke<Object>(operation, args);
        }
    }
    /// <summary>
    /// This is an abstract class that has to be extended over by the class implementing IHeaderProxyBase
    /// </summary>
    public abstract class HeaderProxyBase<I> : InvocationProxyBase<I>, IHeaderProxyBase where I : class
    {
        /// <summary>
        /// Abstract method to be implemented by the derived classes for adding headers this method gets called in the 
        /// base class override for PreInvoke.This method can be implement the code that would be use for adding headers
        /// to the message being sent or get called after the execution for recieving messages with headers.
        /// </summary>
        protected abstract void AddHeaders();
        /// <summary>
        /// The implementation of this is provided in the base class
        /// </summary>
        /// <typeparam name="T">Generic type for the object to be added as a header</typeparam>
        /// <param name="header">The object to be added as a header</param>
        public virtual void AddHeader<T>(T header) where T : class
        {
            // This uses the current OperationContext, so it must run inside an operation scope;
            // adding the same header type twice throws.
            Header<T>.Add(header);
        }
        /// <summary>
        /// The implementation of this is provided in the Custom Channel
        /// </summary>
        public event AddCustomHeaderDelegate AddCustomHeader;


        /// <summary>
        /// This call is made from inside the Custom Channel and this should be use to build the headers inside the message channel
        /// while its being sent. It calls the AddCustomHeader delegate method.
        /// </summary>
        private void OnAddHeaders()
        {
            // The event is raised synchronously, after AddHeaders, so subscribers can see headers
            // already added.
            if (AddCustomHeader != null)
            {
                AddCustomHeader(this);
            }
        }
        /// <summary>
        /// Overriding PreInvoke delegate method, it calls the abstract method AddHeaders to segregate the implementation of 
        /// custom channel from the custom header.
        /// </summary>
        protected override void PreInvoke(MethodInfo methodInfo, params object[] args)
        {
            // The proxy's own headers are added first and the subscribers' headers after them.
            AddHeaders();
            OnAddHeaders();
        }
    }
}
