/*
 * Registers this client with a central router over a duplex TCP channel, and relays each message
 * the router calls back with to an application-tier service named in a header of that message,
 * returning that service's reply. Start queues Reconnect on a thread-pool thread. Reconnect loops
 * over Connect until one attempt succeeds or the instance is disposed; Connect builds a
 * ConnectionState, registers through it, hooks the router channel's lifecycle events and starts a
 * keep-alive timer. A closed or faulted router channel and a failed keep-alive ping each lead back
 * to Reconnect, which first disposes the old ConnectionState. The shared _Connection and
 * _ClientKeepAliveTimer fields are replaced on every reconnect, and the _ObjectDisposed flag is
 * what stops the retry loop and the router event handlers once Dispose has run.
 */
using GalraNo.Core.Logging;
using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Core;
using GalraNo.Research.Foothold.Contracts;
using System;
using System.Linq;
using System.ServiceModel;
using System.Text;
using System.Threading;
using System.Timers;

namespace GalraNo.Research.Foothold.Initiator
{
    /// <summary>
    /// Relays messages routed from the central router to the local application tier.
    /// </summary>
    [CallbackBehavior(ConcurrencyMode = ConcurrencyMode.Multiple, UseSynchronizationContext = false, ValidateMustUnderstand = false)]
    public class ForwardingService : IRoutingCallback, IDisposable
    {
        /// <summary>
        /// Root for the application-tier address that GetAppTierAddress combines with the service
        /// name carried in each routed message.
        /// </summary>
        private string _AppTierBaseAddress;
        /// <summary>
        /// Router endpoint that every Connect attempt dials again from scratch.
        /// </summary>
        private string _RouterAddress;
        /// <summary>
        /// Current live connection. It is null before Start and between reconnect attempts, and it
        /// is replaced by each successful Connect, so handlers always read the connection that is
        /// current at the time they run.
        /// </summary>
        private ConnectionState _Connection;
        private string _EnterpriseID;
        /// <summary>
        /// Set first by Dispose, so that the retry loop, the keep-alive handler and the router
        /// event handlers stop or throw once disposal begins.
        /// </summary>
        private bool _ObjectDisposed;
        /// <summary>
        /// Backing delegate for the public StatusMessage event; OnStatusMessage invokes it only
        /// when it has subscribers.
        /// </summary>
        private event StatusMessageHandler _StatusMessage;
        /// <summary>
        /// Milliseconds Reconnect sleeps after each failed Connect attempt, for example 5000 gives
        /// one attempt roughly every five seconds plus the time the attempt takes.
        /// </summary>
        private int _FrequencyInMS;
        private int _ReconnectAttempts;
        /// <summary>
        /// Stays null when the five-argument constructor is used; LogError then writes nothing and
        /// raises no status message.
        /// </summary>
        private string _LogTarget;
        /// <summary>
        /// Recreated by Connect after each reconnect, because StopTimer both stops it and sets the
        /// field to null.
        /// </summary>
        private System.Timers.Timer _ClientKeepAliveTimer;

        /// <summary>
        /// Initializes a new instance of the <see cref="ForwardingService" /> class.
        /// </summary>
        /// <param name="enterpriseID">The enterprise ID.</param>
        /// <param name="baseAddress">The base address.</param>
        /// <param name="routerAddress">The router address.</param>
        /// <param name="reconnectFreq">The reconnect frequency.</param>
        /// <param name="maxAttempts">The maximum number of reconnection attempts.</param>
        public ForwardingService(string enterpriseID, string baseAddress, string routerAddress
            , int reconnectFreq, int maxAttempts)
        {
            _EnterpriseID = enterpriseID;
            // Concatenating with an empty string turns a null base address into "", so
            // GetAppTierAddress can call TrimEnd without a null check.
            _AppTierBaseAddress = baseAddress + "";
            _RouterAddress = routerAddress;
            _FrequencyInMS = reconnectFreq;
            _ReconnectAttempts = maxAttempts;
        }
        /// <summary>
        /// Initializes a new instance of the <see cref="ForwardingService" /> class.
        /// </summary>
        /// <param name="enterpriseID">The enterprise ID.</param>
        /// <param name="baseAddress">The base address.</param>
        /// <param name="routerAddress">The router address.</param>
        /// <param name="reconnectFreq">The reconnect frequency.</param>
        /// <param name="maxAttempts">The maximum number of reconnection attempts.</param>
        /// <param name="logTarget">The log target.</param>
        public ForwardingService(string enterpriseID, string baseAddress, string routerAddress
            , int reconnectFreq, int maxAttempts, string logTarget)
            : this(enterpriseID, baseAddress, routerAddress, reconnectFreq, maxAttempts)
        {
            // Every other constructor argument is set by the chained constructor before this line
            // runs.
            _LogTarget = logTarget;
        }

        /// <summary>
        /// Guards the public entry point and the router event handlers; it throws
        /// ObjectDisposedException once Dispose has set the flag.
        /// </summary>
        private void AssertDisposed()
        {
            if (_ObjectDisposed)
            { throw new ObjectDisposedException(GetType().Name); }
        }

        /// <summary>
        /// Starts this instance.
        /// </summary>
        public void Start()
        {
// Throws if the service has already been disposed, before any work is queued.
AssertDisposed();
            // Does nothing if a connection already exists. Otherwise Reconnect runs on a pool
            // thread, because its retry loop can block for as long as the router stays
            // unreachable.
            if (_Connection == null)
            {
                ThreadPool.QueueUserWorkItem(x =>
                {
                    Reconnect();
                });
            }
        }

        /// <summary>
        /// Called when callback is called
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        public System.ServiceModel.Channels.Message OnCallback(System.ServiceModel.Channels.Message request)
        {
            // Invoked by the router through the duplex channel. The CallbackBehavior attribute
            // allows several of these calls to run at once on pool threads, so the method keeps
            // its per-call state in local variables.
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "OnCallBack");
            using (DurationTimer durationTimer = new DurationTimer("OnCallBack", _LogTarget))
            {
                // Builds one status line per relayed message, for example "Message 2bf8098 relayed
                // on connection 1a4c" when the request hash is 46104728; the finally block raises
                // it whether the relay succeeds or fails.
                StringBuilder sb = new StringBuilder();
                sb.Append("Message ");
                sb.Append(request.GetHashCode().ToString("x"));
                sb.Append(" ");
                try
                {
                    var clientCallback = (from mh in OperationContext.Current.IncomingMessageHeaders
                                          where mh.Name == typeof(EndpointHeader).Name
                                          select OperationContext.Current.IncomingMessageHeaders.GetHeader<EndpointHeader>(mh.Name, mh.Namespace)).SingleOrDefault();
                    System.ServiceModel.Channels.Message response = null;
                    // The EndpointHeader inside the routed message names the target
                    // application-tier service; WCF's GetHeader throws when the header is absent,
                    // and the outer catch logs and rethrows that error.
                    var header = request.Headers.GetHeader<EndpointHeader>(typeof(EndpointHeader).Name, "http://www.galrano.com/Research/Foothold");
                    // The service name is checked against the base address before any channel is
                    // opened.
                    var proxyAddr = new System.ServiceModel.EndpointAddress(GetAppTierAddress(header.Name));
                    Logger.Info(_LogTarget, "Proxy Address : " + proxyAddr.Uri.ToString());
                    // Opens a new unsecured TCP proxy for each message; the using block disposes
                    // it when the call ends, whether or not the call fails.
                    var proxy = ChannelFactory<IForwardingService>.CreateChannel(new System.ServiceModel.NetTcpBinding(SecurityMode.None), proxyAddr);
                    using ((IDisposable)proxy)
                    {
                        try
                        {
                            using (var processMessageTimer = new DurationTimer("Process Message", _LogTarget))
                            {
                                // The operation timeout set on the next line lets the application
                                // tier take up to two minutes to answer before the call fails.
                                Logger.Info(_LogTarget, "1");
                                ((IContextChannel)proxy).OperationTimeout = new TimeSpan(0, 2, 0);
                                Logger.Info(_LogTarget, "2");
                                // Forwards the router's message unchanged and keeps the
                                // application tier's reply, which becomes this callback's return
                                // value.
                                response = proxy.ProcessMessage(request);
                                Logger.Info(_LogTarget, "3");
                            }
                        }
                        catch(Exception ex)
                        {
                            // Errors are logged here with the inner context and then rethrown, so
                            // the outer catch logs them a second time and adds the failure to the
                            // status line.
                            LogError("Error occured inside using block in ForwardingService.OnCallback" + Environment.NewLine + ex.RecursiveExceptionMessage());
                            throw ex;
                        }
                    }
                    // These lines are reached only after the proxy call has returned and the proxy
                    // has been disposed.
                    sb.Append("relayed");
                    sb.Append(" on connection ");
                    sb.Append(_Connection.ID);
                    return response;
                }
                catch (Exception ex)
                {
                    // The failure is recorded in the status line together with the full exception
                    // text, and the exception then goes back to the router as a fault of this
                    // call.
                    sb.Append("failed on connection ");
                    sb.AppendLine(_Connection.ID);
                    sb.AppendLine(ex.ToString());
                    LogError("Error occured in ForwardingService.OnCallback" + Environment.NewLine + ex.RecursiveExceptionMessage());
                    throw ex;
                }
                finally
                {
                    // Raises exactly one status message per callback, on both the success path and
                    // the failure path.
                    OnStatusMessage(sb.ToString());
                }
            }
        }

        /// <summary>
        /// Accepts a service name only if the combined address stays under the base address and
        /// contains no "." or ".." path segment, including escaped ones. For example, base
        /// ".../app" with name "Orders" gives ".../app/Orders" and is returned; with name
        /// "../admin" the Uri normalizes the path out of "app/", so IsBaseOf fails and an exception
        /// is thrown.
        /// </summary>
        private Uri GetAppTierAddress(string serviceName)
        {
            // Forcing exactly one trailing slash makes IsBaseOf compare against the directory
            // ".../app/" rather than a prefix string such as ".../app".
            var baseUri = new Uri(_AppTierBaseAddress.TrimEnd('/') + "/");
            var target = new Uri(_AppTierBaseAddress + "/" + serviceName);
            // Segments are unescaped and split on both slash kinds, so encoded forms that survive
            // Uri normalization are still caught by the dot check.
            if (!baseUri.IsBaseOf(target)
                || target.Segments.Any(s => Uri.UnescapeDataString(s).Split('/', '\\').Any(p => p == "." || p == "..")))
            {
                throw new InvalidOperationException("Invalid service name: " + serviceName);
            }
            return target;
        }

        /// <summary>
        /// Handles a ping sent by the server
        /// </summary>
        public void Ping()
        {
            // The router calls this over the callback channel; the only effect is a log entry.
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Ping from server");
        }

        /// <summary>
        /// Subscribed to each ConnectionState's Disposing event. It runs before the ConnectionState
        /// closes its router channel, so the router handlers are removed first; otherwise the close
        /// would raise RouterClosed, which calls Reconnect again.
        /// </summary>
        private void ConnectionDisposing(object sender, EventArgs e)
        {
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Connection Disposing");
            using (DurationTimer durationTimer = new DurationTimer("Dispoising", _LogTarget))
            {
                // Both branches detach the handlers; the disposed branch only returns earlier.
                if (_ObjectDisposed)
                {
                    Logger.Info(_LogTarget, "Detaching Router events1");
                    DetachRouterEvents(); 
                    Logger.Info(_LogTarget, "Detached Router events1");
                    return;
                }
                Logger.Info(_LogTarget, "Detaching Router events2");
                DetachRouterEvents();
                Logger.Info(_LogTarget, "Detaching Router events2");
            }
        }

        /// <summary>
        /// Reads _Connection.Router while the ConnectionState is still marked not disposed, because
        /// that state raises Disposing before it sets its own flag; reading Router any later would
        /// throw ObjectDisposedException.
        /// </summary>
        private void DetachRouterEvents()
        {
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Detaching Router Events");
            using (DurationTimer durationTimer = new DurationTimer("DetachRouterEvents", _LogTarget))
            {
                ((ICommunicationObject)_Connection.Router).Closing -= RouterClosing;
                ((ICommunicationObject)_Connection.Router).Closed -= RouterClosed;
                ((ICommunicationObject)_Connection.Router).Faulted -= RouterFaulted;
                ((ICommunicationObject)_Connection.Router).Opened -= RouterOpened;
                ((ICommunicationObject)_Connection.Router).Opening -= RouterOpening;
            }
        }

        /// <summary>
        /// Performs application-defined tasks associated with
        /// freeing, releasing, or resetting unmanaged resources.
        /// </summary>
        public void Dispose()
        {
            // Each call writes a log entry, but only the first call does any work.
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Disposing");
            if (_ObjectDisposed == false)
            {
                Logger.Info(_LogTarget, "trying to dispose the object");
                // The flag is set before the teardown runs, so handlers fired during teardown see
                // the object as disposed and the reconnect loop exits.
                _ObjectDisposed = true;
                Dispose(true);
                Logger.Info(_LogTarget, "Object disposed. Before GC suppress Finalize");
                GC.SuppressFinalize(this);
                Logger.Info(_LogTarget, "Object disposed. After GC suppress Finalize");
            }
        }

        /// <summary>
        /// Stops the keep-alive timer before disposing the connection, so no ping or reconnect
        /// starts against a connection that is being torn down.
        /// </summary>
        private void Dispose(bool disposing)
        {
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Instance Disposing");
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Instance Disposing - Stopping ping timer");
            this.StopTimer();
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Instance Disposing - Ping timer stopped");
            // Only the managed path raises a status message.
            if (disposing)
            { OnStatusMessage("Instance disposing"); }

            // Disposing the connection raises its Disposing event, which detaches the router
            // handlers before the channel is closed.
            if (_Connection != null) { _Connection.Dispose(); }

            Logger.Info(_LogTarget, "Instance disposed");
        }

        /// <summary>
        /// These router lifecycle handlers run on whichever thread WCF uses to change the channel's
        /// state. After Dispose, AssertDisposed makes each of them throw before it reports
        /// anything.
        /// </summary>
        private void RouterClosing(object sender, EventArgs e)
        {
            Logger.Info(_LogTarget, "Router Closing1");
            AssertDisposed();
            // For example, ID "1a4c" gives the status message "Connection 1a4c closing".
            OnStatusMessage("Connection {0} closing", _Connection.ID);
            Logger.Info(_LogTarget, "Router closing2");
        }

        /// <summary>
        /// Starts reconnecting synchronously on the thread that raised the event; that thread is
        /// held until a new connection is made or the service is disposed.
        /// </summary>
        private void RouterClosed(object sender, EventArgs e)
        {
            Logger.Info(_LogTarget, "Router Closed 1");
            AssertDisposed();
            OnStatusMessage("Connection {0} closed", _Connection.ID);
            Logger.Info(_LogTarget, "Router Closed 2");
            Logger.Info(_LogTarget, "Trying to reconnect");
            // Reconnect disposes this closed connection first, which detaches the handlers from
            // it.
            Reconnect();
            Logger.Info(_LogTarget, "Reconnected after router closed");
        }

        private void RouterFaulted(object sender, EventArgs e)
        {
            // Logs the sender and the event arguments as text before anything can throw.
            Logger.Info(_LogTarget, "Router faulted1:   "+ sender.ToString()+ "  "+e.ToString());
            Logger.Info(_LogTarget, "Router faulted1 Calling AssertDisposed");
            AssertDisposed();
            Logger.Info(_LogTarget, "Router faulted1 Called AssertDisposed");
            OnStatusMessage("Connection {0} faulted", _Connection.ID);
            Logger.Info(_LogTarget, "Router faulted2");
            Logger.Info(_LogTarget, "Trying to reconnect after router fault");
            // A faulted channel cannot be reused, so a new ConnectionState is built rather than
            // reopening this one.
            Reconnect();
            Logger.Info(_LogTarget, "Reconnected after router fault");
        }

        /// <summary>
        /// Reports both the router address and the connection ID, for example "Connected to
        /// &lt;router address&gt;; Connection 1a4c".
        /// </summary>
        private void RouterOpened(object sender, EventArgs e)
        {
            Logger.Info(_LogTarget, "Router opened 1");
            AssertDisposed();
            OnStatusMessage("Connected to {0}; Connection {1}", _Connection.EndpointAddress, _Connection.ID);
            Logger.Info(_LogTarget, "Router opened 2");
        }

        private void RouterOpening(object sender, EventArgs e)
        {
            Logger.Info(_LogTarget, "Router opening 1");
            AssertDisposed();
            OnStatusMessage("Connection {0} opening", _Connection.ID);
            Logger.Info(_LogTarget, "router opening 2");
        }

        /// <summary>
        /// Called from Start, from the closed and faulted handlers and from the keep-alive timer.
        /// It tears down the current connection, then retries Connect until one attempt succeeds.
        /// </summary>
        private void Reconnect()
        {
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Reconnecting");
            using (DurationTimer durationTimer = new DurationTimer("Reconnect", _LogTarget))
            {
                // Stopping the timer first keeps keep-alive pings from running against the
                // connection being replaced; StopTimer also sets the field to null, so Connect
                // creates a new timer.
                this.StopTimer();
                Logger.Info(_LogTarget, "Before reconnect trying assert disposed");
                AssertDisposed();
                Logger.Info(_LogTarget, "Before reconnect assert disposed");
                // Converted once here and used as the sleep after each failed attempt inside the
                // loop below.
                TimeSpan frequency = TimeSpan.FromMilliseconds(_FrequencyInMS);

                // Disposing this connection unregisters from the router and closes its channel and
                // factory; its Disposing event detaches the router handlers first.
                if (_Connection != null)
                {
                    Logger.Info(_LogTarget, "Trying to dispose connection");
                    _Connection.Dispose();
                    Logger.Info(_LogTarget, "Connection disposed in reconnect logic");
                }
                // Has no attempt limit: it ends only on success or when Dispose sets the flag,
                // which is checked before each attempt.
                while (_ObjectDisposed == false)
                {
                    try
                    {
                        Logger.Info(_LogTarget, "Trying to reconnect");
                        OnStatusMessage("Reconnecting");
                        // Cleared before each attempt, so a state left by a failed Connect is
                        // dropped and never reused.
                        _Connection = null;
                        // Connect assigns _Connection only once a new state exists; if Activate
                        // throws, the loop sleeps and tries again.
                        Connect();
                        Logger.Info(_LogTarget, "Successfully reconnected");
                        break;
                    }
                    catch (Exception ex)
                    {
                        LogError("Reconnect Error" + Environment.NewLine + ex.RecursiveExceptionMessage());
                        // Blocks the calling thread, which may be a pool thread, a WCF event
                        // thread or the timer thread, for the configured interval.
                        Thread.Sleep(frequency);
                    }
                }
            }
        }

        /// <summary>
        /// Sets up one connection in a fixed order: it creates the state, subscribes to its
        /// Disposing event, then activates it, which registers with the router. After that it
        /// attaches the router event handlers and starts the keep-alive timer.
        /// </summary>
        private void Connect()
        {
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Connect");
            using (DurationTimer durationTimer = new DurationTimer("Connect", _LogTarget))
            {
                Logger.Info(_LogTarget, "Trying to connect");
                // Wraps this instance as the callback object, so the router's calls reach
                // OnCallback and Ping on this object.
                InstanceContext context = new InstanceContext(this);
                Logger.Info(_LogTarget, "Trying to reconnect creating address");
                EndpointAddress address = new EndpointAddress(_RouterAddress);
                _Connection = new ConnectionState(
                    _EnterpriseID, context, address, _LogTarget);
                // Subscribed before activation, so even a state that fails later still detaches
                // the router handlers when it is disposed.
                _Connection.Disposing += ConnectionDisposing;
                Logger.Info(_LogTarget, "Trying to connect activating");
                // Throws if the router cannot be reached or registration fails; the router
                // handlers below are then never attached, and the exception goes back to
                // Reconnect's retry loop.
                _Connection.Activate();
                ((ICommunicationObject)_Connection.Router).Closing += RouterClosing;
                ((ICommunicationObject)_Connection.Router).Closed += RouterClosed;
                ((ICommunicationObject)_Connection.Router).Faulted += RouterFaulted;
                ((ICommunicationObject)_Connection.Router).Opened += RouterOpened;
                ((ICommunicationObject)_Connection.Router).Opening += RouterOpening;
                // From this point a close or fault of the router channel raises the handlers
                // attached above.
                Logger.Info(_LogTarget, "Trying to connect activated");
                // A failure while setting up the timer is only logged, so the connection still
                // counts as made.
                try
                {
                    Logger.Info(_LogTarget, "If Timer object is null then set the timer object");
                    // After Reconnect this field is always null because StopTimer cleared it, so
                    // the else branch applies only when Connect runs with an existing timer.
                    if (_ClientKeepAliveTimer == null)
                    {
                        Logger.Info(_LogTarget, "Setting Timer");
                        _ClientKeepAliveTimer = new System.Timers.Timer();
                        _ClientKeepAliveTimer.Elapsed += _ClientKeepAliveTimer_Elapsed;
                        // The keep-alive handler then pings the router every 180000 ms.
                        _ClientKeepAliveTimer.Interval = 180000; //3 mins set
                        _ClientKeepAliveTimer.Enabled = true;
                        _ClientKeepAliveTimer.Start();
                        Logger.Info(_LogTarget, "Ping timer started");
                    }
                    else
                    {
                        Logger.Info(_LogTarget, "Timer object is not null");
                        _ClientKeepAliveTimer.Enabled = true;
                        _ClientKeepAliveTimer.Start();
                        Logger.Info(_LogTarget, "Ping timer started");
                    }
                }
                catch (Exception exp)
                {
                    Logger.Info(_LogTarget, "Timer setting error: " + exp.RecursiveExceptionMessage());
                }
            }
        }

        /// <summary>
        /// Stops the timer and drops the reference, so the next Connect creates a new timer and
        /// subscribes a new Elapsed handler.
        /// </summary>
        private void StopTimer()
        {
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Stopping ping timer");
            if (_ClientKeepAliveTimer != null)
            {
                _ClientKeepAliveTimer.Stop();
            }
            _ClientKeepAliveTimer = null;
            Logger.Info(_LogTarget, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Ping timer Stoped");
        }
        /// <summary>
        /// Runs on a thread-pool thread each time the interval elapses. It pauses the timer while
        /// it works so runs do not overlap, pings through the current connection, and reconnects if
        /// there is no connection or the ping throws.
        /// </summary>
        private void _ClientKeepAliveTimer_Elapsed(object sender, ElapsedEventArgs e)
        {
            try
            {
                Logger.Info(_LogTarget, "Inside Keep Alive Timer.");
                _ClientKeepAliveTimer.Stop();
                _ClientKeepAliveTimer.Enabled = false;
                Logger.Info(_LogTarget, "Inside Keep Alive Timer. Checking if connection object is null");
                // PingServer sends a ping only when the router channel is Opened and throws on a
                // failed call; a failed call reaches the catch below and leads to a reconnect.
                if (_Connection != null)
                {
                    Logger.Info(_LogTarget, "Inside Keep Alive Timer. Pinging server"); 
                    _Connection.PingServer();
                }
                else
                {
                    Logger.Info(_LogTarget, "Inside Keep Alive Timer. Connection is null. Trying to reconnect");
                    Reconnect();
                    Logger.Info(_LogTarget, "Inside Keep Alive Timer. Successfully reconnected");
                }
            }
            catch (Exception ex)
            {
                Logger.Error(_LogTarget, "Error inside Keep Alive Timer: " + ex.RecursiveExceptionMessage());
                // Reconnect stops and replaces the timer, so the finally block reads the new
                // timer, which Connect has already enabled.
                Reconnect();
            }
            finally
            {
                // Restarts the timer only if it is still disabled, meaning the same timer as at
                // the start of this run is still in use.
                if (!_ClientKeepAliveTimer.Enabled)
                {
                    _ClientKeepAliveTimer.Enabled = true;
                    _ClientKeepAliveTimer.Start();
                    Logger.Info(_LogTarget, "Inside Keep Alive Timer. Timer enabled after pinging server");
                }
            }
        }

        /// <summary>
        /// Event that fires when status messages are encountered.
        /// </summary>
        public event StatusMessageHandler StatusMessage
        {
            add { _StatusMessage += value; }
            remove { _StatusMessage -= value; }
        }
        /// <summary>
        /// Prefixes the UTC time, then sends the line both to subscribers and to the protocol log,
        /// for example "&lt;time&gt;    Reconnecting".
        /// </summary>
        private void OnStatusMessage(string msg)
        {
            string timedMessage = DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + msg;
            if (_StatusMessage != null)
            {
                _StatusMessage(timedMessage);
            }
            Logger.Protocol(_LogTarget, timedMessage);
        }
        /// <summary>
        /// Formats the arguments first, for example "Connection {0} faulted" with ID "1a4c" becomes
        /// "Connection 1a4c faulted".
        /// </summary>
        private void OnStatusMessage(string msg, params object[] args)
        {
            OnStatusMessage(String.Format(msg, args));
        }
        /// <summary>
        /// Writes nothing unless both the log target and the message are non-empty. The UTC time is
        /// appended in brackets after the message, and any exception from logging or from status
        /// subscribers is swallowed so that error reporting never throws.
        /// </summary>
        private void LogError(string msg)
        {
            if (!string.IsNullOrEmpty(_LogTarget) && !string.IsNullOrEmpty(msg))
            {
                try
                {
                    msg += String.Format("[{0}]: ", DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff"));
                    Logger.Error(_LogTarget, msg);
                    // Errors also reach StatusMessage subscribers, with the time appearing twice:
                    // once appended here and once as the prefix OnStatusMessage adds.
                    OnStatusMessage(msg);
                }
                catch { }
            }
        }

        /// <summary>
        /// Owns one registration with the router: the duplex channel factory, the router channel
        /// created from it and the callback context. Activate registers; Dispose unregisters and
        /// closes both the channel and the factory. Its property getters throw once it is disposed,
        /// except Disposed and ID.
        /// </summary>
        private class ConnectionState : IDisposable
        {
            private InstanceContext _CallbackContext;
            /// <summary>
            /// Raised at the start of Dispose(true), before any channel is closed; it is cleared
            /// once disposal finishes.
            /// </summary>
            private event EventHandler _Disposing;
            private bool _ObjectDisposed;
            private EndpointAddress _EndpointAddress;
            private string _EnterpriseID;
            private DuplexChannelFactory<IRoutingService> _Factory;
            private IRoutingService _Router;
            private string _LogTarget;

            /// <summary>
            /// Initializes a new instance of the <see cref="ConnectionState" /> class.
            /// </summary>
            /// <param name="enterpriseId">The enterprise id.</param>
            /// <param name="callbackContext">The callback context.</param>
            /// <param name="address">The address.</param>
            public ConnectionState(string enterpriseId, InstanceContext callbackContext, EndpointAddress address)
            {
                // Uses the property setter, whose dispose check always passes on a new instance.
                EnterpriseID = enterpriseId;
                _CallbackContext = callbackContext;
                _EndpointAddress = address;
                // _LogTarget is still null at this point, so this entry carries no log target.
                Logger.Info("Connection State class initiated");
            }
            /// <summary>
            /// Initializes a new instance of the <see cref="ConnectionState" /> class.
            /// </summary>
            /// <param name="enterpriseId">The enterprise id.</param>
            /// <param name="callbackContext">The callback context.</param>
            /// <param name="address">The address.</param>
            /// <param name="logTarget">The logtarget.</param>
            public ConnectionState(string enterpriseId, InstanceContext callbackContext, EndpointAddress address, string logTarget)
                : this(enterpriseId, callbackContext, address)
            {
                _LogTarget = logTarget;
                Logger.Info(_LogTarget, "Connection State class initiated");
            }

            /// <summary>
            /// Activates this instance.
            /// </summary>
            public void Activate()
            {
                // Creates the factory and channel and sends Register with a client header carrying
                // the enterprise ID. WCF opens the channel on that first call, so connection and
                // registration failures surface here.
                Logger.Info(_LogTarget, "Activating Forwarder");
                // Send and receive timeouts of 24 hours keep an idle duplex channel open between
                // the three-minute keep-alive pings; the open timeout is 40500 ms, or 40.5
                // seconds.
                var binding = new NetTcpBinding(SecurityMode.None)
                {
                    OpenTimeout = TimeSpan.FromMilliseconds(40500),
                    ReceiveTimeout = TimeSpan.FromHours(24),
                    SendTimeout = TimeSpan.FromHours(24)
                };
                Logger.Info(_LogTarget, "Creating Factory object");
                // Passing the callback context makes the router's calls on this channel reach the
                // ForwardingService that created this state.
                _Factory = new DuplexChannelFactory<IRoutingService>(_CallbackContext, binding, _EndpointAddress);
                Logger.Info(_LogTarget, "Creating Router object");
                _Router = _Factory.CreateChannel();
                // Outgoing headers added inside this scope apply only to calls made within it, so
                // only the Register call carries the enterprise header.
                using (var contextScope = new OperationContextScope((System.ServiceModel.IContextChannel)_Router))
                {
                    MessageHeader<ClientHeader> header =
                        new MessageHeader<ClientHeader>(new ClientHeader { EnterpriseID = _EnterpriseID });

                    OperationContext.Current.OutgoingMessageHeaders.Add(
                        header.GetUntypedHeader(typeof(ClientHeader).Name, "http://www.galrano.com/Research/Foothold"));
                    Logger.Info(_LogTarget, "Router registering for enterprise: " + EnterpriseID);
                    _Router.Register();
                    Logger.Info(_LogTarget, "Router registerd for enterprise: " + EnterpriseID);
                }
            }
            /// <summary>
            /// Pings the server from the client
            /// </summary>
            public void PingServer()
            {
                try
                {
                    Logger.Info(_LogTarget, "Checking router state for Ping to Server");
                    if (((ICommunicationObject)_Router).State == CommunicationState.Opened)
                    {
                        Logger.Info(_LogTarget, "router state is OPENED in Ping to Server for enterprise: " + _EnterpriseID);                        
                        _Router.Pong(_EnterpriseID);
                        Logger.Info(_LogTarget, "Ping server completed for Enterprise: " + _EnterpriseID);                        
                    }
                }
                catch (Exception ex)
                {
                    try
                    {
                        Logger.Info(_LogTarget, "Error : " + ex.RecursiveExceptionMessage());
                        LogError("Error occured in Ping to Server" + Environment.NewLine + ex.RecursiveExceptionMessage());
                    }
                    catch { }
                    // Rethrows after logging, so the keep-alive handler can react with a
                    // reconnect.
                    throw;
                }
            }
            
            
            /// <summary>
            /// Writes a log entry on every property access, and throws once Dispose has completed.
            /// </summary>
            private void AssertDisposed()
            {
                Logger.Info(_LogTarget, "Assert Disposing");
                if (_ObjectDisposed)
                { throw new ObjectDisposedException(GetType().Name); }
                Logger.Info(_LogTarget, "Assert Disposed");
            }

            /// <summary>
            /// Gets the callback context.
            /// </summary>
            /// <value>
            /// The callback context.
            /// </value>
            public InstanceContext CallbackContext
            {
                get
                {
                    AssertDisposed();
                    return _CallbackContext;
                }
            }
            /// <summary>
            /// Occurs when disposing.
            /// </summary>
            public event EventHandler Disposing
            {
                add { _Disposing += value; }
                remove { _Disposing -= value; }
            }
            /// <summary>
            /// Gets a value indicating whether this <see cref="ConnectionState" /> is disposed.
            /// </summary>
            /// <value>
            ///   <c>true</c> if disposed; otherwise, <c>false</c>.
            /// </value>
            public bool Disposed
            {
                // Readable after disposal, unlike the other getters.
                get { return _ObjectDisposed; }
            }
            /// <summary>
            /// Gets the endpoint address.
            /// </summary>
            /// <value>
            /// The endpoint address.
            /// </value>
            public EndpointAddress EndpointAddress
            {
                get
                {
                    AssertDisposed();
                    return _EndpointAddress;
                }
            }
            /// <summary>
            /// Gets or sets the enterprise ID.
            /// </summary>
            /// <value>
            /// The enterprise ID.
            /// </value>
            public string EnterpriseID
            {
                get
                {
                    AssertDisposed();
                    return _EnterpriseID;
                }

                set
                {
                    AssertDisposed();
                    _EnterpriseID = value;
                }
            }
            /// <summary>
            /// Gets the factory.
            /// </summary>
            /// <value>
            /// The factory.
            /// </value>
            public DuplexChannelFactory<IRoutingService> Factory
            {
                get
                {
                    AssertDisposed();
                    return _Factory;
                }
            }

            /// <summary>
            /// Gets the id.
            /// </summary>
            /// <value>
            /// The id.
            /// </value>
            public string ID
            {
                // Taken from the object's hash code in hexadecimal, for example 46104728 becomes
                // "2bf8098". It never throws, so handlers can read it even after the state is
                // disposed.
                get { return GetHashCode().ToString("x"); }
            }
            /// <summary>
            /// Gets the router.
            /// </summary>
            /// <value>
            /// The router.
            /// </value>
            public IRoutingService Router
            {
                get
                {
                    AssertDisposed();
                    return _Router;
                }
            }

            /// <summary>
            /// Release all resources used by this instance
            /// </summary>
            public void Dispose()
            {
                // Only the first call runs the teardown; a later call finds the flag set and does
                // nothing.
                if (_ObjectDisposed == false)
                {
                    Dispose(true);
                    GC.SuppressFinalize(this);
                }
            }

            /// <summary>
            /// With disposing true it raises Disposing, unregisters if the channel is Opened, then
            /// closes the channel and the factory. Each of these steps has its own try/catch, so a
            /// failure in one does not skip the others. With disposing false, as from the
            /// finalizer, only the fields are cleared.
            /// </summary>
            private void Dispose(bool disposing)
            {
                Logger.Info(_LogTarget, "Beginning Disposing");
                if (disposing)
                {
                    // Raised first so subscribers can still read Router and the other getters,
                    // since the disposed flag is set only at the end.
                    if (_Disposing != null) { _Disposing(this, EventArgs.Empty); }

                    try
                    {
                        Logger.Info(_LogTarget, "Checking router state in Dispose");
                        // Unregister is sent only on an open channel; a faulted or closed channel
                        // skips straight to closing.
                        if (((ICommunicationObject)_Router).State == CommunicationState.Opened)
                        {
                            Logger.Info(_LogTarget, "router state is OPENED in Dispose");
                            using (var contextScope = new OperationContextScope((System.ServiceModel.IContextChannel)_Router))
                            {
                                Logger.Info(_LogTarget, "Within contex scope trying to get enterprise id in Dispose");
                                MessageHeader<ClientHeader> header =
                            new MessageHeader<ClientHeader>(new ClientHeader { EnterpriseID = EnterpriseID });
                                Logger.Info(_LogTarget, "Within contex scope enterprise id : " + EnterpriseID);
                                OperationContext.Current.OutgoingMessageHeaders.Add(
                            header.GetUntypedHeader(typeof(ClientHeader).Name, "http://www.galrano.com"));
                                Logger.Info(_LogTarget, "Unregistering router in Dispose for Enterprise: " + EnterpriseID);
                                _Router.Unregister();
                                Logger.Info(_LogTarget, "Unregistered router in Dispose for Enterprise: " + EnterpriseID);
                            }
                        }
                    }
                    catch (Exception ex)
                    {
                        try
                        {
                            Logger.Info(_LogTarget, "Error : " + ex.RecursiveExceptionMessage());
                            LogError("Error occured in ConnectionState.Dispose" + Environment.NewLine + ex.RecursiveExceptionMessage());
                        }
                        catch { }
                    }

                    try
                    {
                        Logger.Info(_LogTarget, "Trying to close router in Dispose");
                        ((System.ServiceModel.ICommunicationObject)((System.ServiceModel.IClientChannel)_Router)).Close();
                        Logger.Info(_LogTarget, "close router in Dispose"); ;
                    }
                    catch (Exception ex)
                    {
                        try
                        {
                            Logger.Info(_LogTarget, "router close error: " + ex.RecursiveExceptionMessage());
                            LogError("Error occured in ConnectionState.Dispose" + Environment.NewLine + ex.RecursiveExceptionMessage());
                        }
                        catch { }
                    }

                    try
                    {
                        Logger.Info(_LogTarget, "Trying to close factory in Dispose");
                        _Factory.Close();
                        Logger.Info(_LogTarget, "factory closed in Dispose");
                    }
                    catch (Exception ex)
                    {
                        try
                        {
                            Logger.Info(_LogTarget, "factory close error: " + ex.RecursiveExceptionMessage());
                            LogError("Error occured in ConnectionState.Dispose" + Environment.NewLine + ex.RecursiveExceptionMessage());
                        }
                        catch { }
                    }
                }

                // Runs on both paths; the getters then throw ObjectDisposedException and a
                // repeated Dispose does nothing.
                _CallbackContext = null;
                _Router = null;
                _EndpointAddress = null;
                _Factory = null;
                _ObjectDisposed = true;
                // Dropping the subscribers frees this state's reference to the ForwardingService
                // handler.
                _Disposing = null;
                Logger.Info(_LogTarget, "Dispose completed");
            }

            /// <summary>
            /// Destructor
            /// </summary>
            ~ConnectionState()
            {
                // Runs only if Dispose was never called, because Dispose suppresses finalization;
                // passing false skips all network calls.
                this.Dispose(false);
            }

            /// <summary>
            /// Writes to the error log only, with no status event, and swallows any logging
            /// exception.
            /// </summary>
            private void LogError(string msg)
            {
                if (!string.IsNullOrEmpty(_LogTarget) && !string.IsNullOrEmpty(msg))
                {
                    try
                    {
                        msg += String.Format("[{0}]: ", DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff"));
                        Logger.Error(_LogTarget, msg);
                    }
                    catch { }
                }
            }
        }
    }
}
