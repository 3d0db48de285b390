using System;
using System.Collections.Generic;
using System.Linq;
using System.ServiceModel;
using System.Text;

using GalraNo.GaldaRel;
using GalraNo.GaldaRel.Contracts;
using GalraNo.GaldaRel.Core;
using GalraNo.GaldaRel.Managers;
using GalraNo.GaldaRel.FootHold.Contracts;
using GalraNo.Research.Foothold.Contracts;
using GalraNo.Core.Logging;

namespace GalraNo.Research.Foothold.Router
{
    /// <summary>
    /// Defines a simple forwarding service. 
    /// Clients can Register with the service via callback to receive messages.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.PerSession, ConcurrencyMode = ConcurrencyMode.Multiple, IncludeExceptionDetailInFaults = false, UseSynchronizationContext = false, AddressFilterMode = AddressFilterMode.Any)]
    public class RoutingService : ManagerBase, IRoutingService
    {
        // Attributes
        private int _MaxSendAttempts;
        private TimeSpan _SendAttemptFrequency;


        /// <summary>
        /// Main service routing table - stores the enterpriseids and callback forwarding channels.
        /// </summary>
        static Dictionary<string, RoutingTableEntry> _RoutingTable = new Dictionary<string, RoutingTableEntry>();


        /// <summary>
        /// Constructor.
        /// </summary>
        public RoutingService()
        {
            _MaxSendAttempts = 3;
            _SendAttemptFrequency = TimeSpan.FromSeconds(10);

            Session = new EmrSession();
            Session.LogTargetName = string.Empty;
            
            // Hard starters without DI so need to set to null so we don't try to get
            //   session data from provider unneccesarily
            SessionState = null;
            ConfigurationProvider = null;

            Logger.Info(DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Routing Service Created");
        }

        // Constructors
        public RoutingService(ISession session) : base(session)
        {
            // Hard starters without DI so need to set to null so we don't try to get
            //   session data from provider unneccesarily
            SessionState = null;
            ConfigurationProvider = null;

            _MaxSendAttempts = 3;
            _SendAttemptFrequency = TimeSpan.FromSeconds(10);

            Logger.Info(DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Routing Service Created");
        }
        public RoutingService(ISession session, IConfigurationProvider configProvider, ISessionProvider sessionProvider) : base(session, configProvider, sessionProvider)
        {
            _MaxSendAttempts = 3;
            _SendAttemptFrequency = TimeSpan.FromSeconds(10);

            Logger.Info(DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Routing Service Created");
        }
        
    
        #region IRoutingService Members

        /// <summary>
        /// Called by the client on a connection with the forwarding service.
        /// This provides a way for the router service to associate a callback with a particular enterpriseid
        /// </summary>
        public void Register()
        {
            Logger.Info(Session.LogTargetName, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Registering Client");
            using (DurationTimer timer = new DurationTimer(@"Register : ", Session.LogTargetName, 4))
            {
                try
                {
                    // Get the forwarding client id from the MessageHeader
                    ClientHeader clientHeader = OperationContext.Current.IncomingMessageHeaders
                                                .Where(mh => mh.Name == typeof(ClientHeader).Name)
                                                .Select(mh => OperationContext.Current.IncomingMessageHeaders.GetHeader<ClientHeader>(mh.Name, mh.Namespace))
                                                .SingleOrDefault();
                    Logger.Info(Session.LogTargetName, "Registered : " + clientHeader.EnterpriseID);
                    string routingKey = clientHeader.EnterpriseID.ReplaceGuidChars().ToUpper();
                    

                    // Connect a callback to the routing service so we know how to forward the messages
                    IRoutingCallback callback = OperationContext.Current.GetCallbackChannel<IRoutingCallback>();
                    // Create a new routing table entry for the callback.
                    //  Monitor is used so that this section is not accessed multiple times
                    //  Single instancing or ConcurrencyMode.Single cannot be used because it queues the client calls and eventually times out
                    lock (_RoutingTable)
                    {
                        if (_RoutingTable.ContainsKey(routingKey) && _RoutingTable[routingKey] != null)
                        {
                            Logger.Info(Session.LogTargetName, "Disposing Routing Table entry for enterprise: " + routingKey);
                            ((IDisposable)_RoutingTable[routingKey]).Dispose();
                            Logger.Info(Session.LogTargetName, "Disposed Routing Table entry for enterprise: " + routingKey);
                        }
                        Logger.Info(Session.LogTargetName, "Adding new Routing Table entry for enterprise: " + routingKey);
                        _RoutingTable[routingKey] = new RoutingTableEntry(routingKey, callback, Session.LogTargetName);
                        Logger.Info(Session.LogTargetName, "Added new Routing Table entry for enterprise: " + routingKey);
                    }
                    string msg = string.Format(@"Forwarder {0} registered for enterprise {1}", callback.GetHashCode().ToString("x"), routingKey);
                    OnStatusMessage(msg);
                    Logger.Info(Session.LogTargetName, msg);
                }
                catch (Exception ex)
                {
                    StringBuilder msg = new StringBuilder();
                    msg.AppendLine("Error registering forwarder");
                    msg.AppendLine(ex.ToString());
                    OnStatusMessage(msg.ToString());
                    Logger.Info(Session.LogTargetName, msg.ToString());
                    throw;
                }
            }
        }

        /// <summary>
        /// Called by the client upon disconnect.
        /// </summary>
        public void Unregister()
        {
            Logger.Info(Session.LogTargetName, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Un-Registering Client");
            using (DurationTimer timer = new DurationTimer(@"Unregister ", Session.LogTargetName, 9))
            {
                try
                {
                    // Get the forwarding client id from the MessageHeader
                    ClientHeader clientHeader = OperationContext.Current.IncomingMessageHeaders
                                                .Where(mh => mh.Name == typeof(ClientHeader).Name)
                                                .Select(mh => OperationContext.Current.IncomingMessageHeaders.GetHeader<ClientHeader>(mh.Name, mh.Namespace))
                                                .SingleOrDefault();
                    Logger.Info(Session.LogTargetName, "Unregistered : " + clientHeader.EnterpriseID);
                    string routingKey = clientHeader.EnterpriseID.ReplaceGuidChars().ToUpper();

                    // Remove the routing entry from the routing table.
                    // Monitor is used so that this section is not accessed multiple times
                    //  Single instancing or ConcurrencyMode.Single cannot be used because it queues the client calls and eventually times out
                    RoutingTableEntry routingEntry = null;
                    lock (_RoutingTable)
                    {
                        routingEntry = _RoutingTable[routingKey];
                        Logger.Info(Session.LogTargetName, "Removing Routing Table entry for enterprise: " + routingKey);
                        _RoutingTable.Remove(routingKey);
                        Logger.Info(Session.LogTargetName, "Removed Routing Table entry for enterprise: " + routingKey);
                        OnStatusMessage(string.Format(@"Forwarder {0} unregistered Enterprise {1}", routingEntry.Callback.GetHashCode().ToString("x"), routingKey));
                    }
                    if (routingEntry != null)
                    {
                        Logger.Info(Session.LogTargetName, "Disposing Routing Table entry after unregister for enterprise: " + routingKey);
                        ((IDisposable)routingEntry).Dispose();
                        Logger.Info(Session.LogTargetName, "Disposed Routing Table entry after unregister for enterprise: " + routingKey);
                    }
                }
                catch (Exception ex)
                {
                    StringBuilder msg = new StringBuilder();
                    msg.AppendLine("Error unregistering forwarder");
                    msg.AppendLine(ex.ToString());
                    Logger.Info(Session.LogTargetName, msg.ToString());
                    OnStatusMessage(msg.ToString());
                    throw;
                }
            }
        }

        /// <summary>
        /// Logs a ping received from a client.
        /// </summary>
        public void Pong(string clientId)
        {
            Logger.Info(Session.LogTargetName, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Ping from client : " + clientId);
        }

        /// <summary>
        /// Route message from service to EPCS Client (based on target Location ID).
        /// </summary>
        /// <param name="request">Message to route.</param>
        /// <returns>Callback message if available.</returns>
        public Message ProcessMessage(Message request)
        {
            Logger.Info(Session.LogTargetName, DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + "Processing Message");
            using (DurationTimer timer = new DurationTimer(" Routing Serivce ProcessMessage : ", Session.LogTargetName, 9))
            {
                StringBuilder forwarderMsg = new StringBuilder();
                try
                {
                    for (int attempt = 0; ; )
                    {
                        try
                        {
                            Logger.Info(Session.LogTargetName, "Process Message 1");
                            
                            attempt++;

                            Logger.Info(Session.LogTargetName, "Process Message 2");
                            // Get the forwarding client id from the MessageHeader, this is how we route the message
                            ClientHeader clientHeader = OperationContext.Current.IncomingMessageHeaders
                                                        .Where(mh => mh.Name == typeof(ClientHeader).Name)
                                                        .Select(mh => OperationContext.Current.IncomingMessageHeaders.GetHeader<ClientHeader>(mh.Name, mh.Namespace))
                                                        .SingleOrDefault();
                            Logger.Info(Session.LogTargetName, "Process Message 3");
                            string routingKey = clientHeader.EnterpriseID.ReplaceGuidChars().ToUpper();
                            Logger.Info(Session.LogTargetName, "Process Message Enterprise ID: " + clientHeader.EnterpriseID);


                            // Lookup callback from Routing Table by enterpriseid
                            RoutingTableEntry routingEntry = null;
                            lock (_RoutingTable)
                            {
                                if (!_RoutingTable.ContainsKey(routingKey))
                                {
                                    Logger.Info(Session.LogTargetName, "No callback registered for enterprise: " + routingKey);
                                    OnStatusMessage(string.Format(@"No callback registered for enterprise {0}", routingKey));
                                    throw new ForwarderNotRegisteredException(string.Format(@"Client location '{0}' has not yet registered with the routing service.", routingKey));
                                }

                                Logger.Info(Session.LogTargetName, "Process Message 4");
                                routingEntry = _RoutingTable[routingKey];
                                foreach (string key in _RoutingTable.Keys)
                                {
                                    RoutingTableEntry entry = _RoutingTable[key];
                                    if (entry.Callback != null && entry.Callback is ICommunicationObject )
                                    {
                                        CommunicationState cs = (entry.Callback as ICommunicationObject).State;
                                        if (cs == CommunicationState.Closed || cs == CommunicationState.Faulted)
                                        {
                                            string msg = string.Format("{0}#{1} is {2}", entry.GetType().Name, entry.GetHashCode(), cs);
                                            OnStatusMessage(msg);
                                        }
                                    }
                                }
                            }


                            Logger.Info(Session.LogTargetName, "Process Message 5");
                            // Update Last Activity
                            routingEntry.UpdateLastActivity();

                            Logger.Info(Session.LogTargetName, "Process Message 6");
                            // Forward request to the client
                            Logger.Info(Session.LogTargetName, "Trying remove the TransactionFlowProperty from the request");
                            // Remove the TransactionFlowProperty to avoid 'A transaction timeout value is not valid. Transaction manging is disabled or the timeout value is out of range.' error.
                            try
                            {
                                if (request.Properties.ContainsKey("TransactionFlowProperty"))
                                {
                                    request.Properties.Remove("TransactionFlowProperty");
                                }
                            }
                            // Catch all exceptions since we dont care if the explicit request to remove the TransactionFlowProperty property fails, as long as we try on every message.  We just don't want it to stop the callback processing.
                            catch (Exception) {}
                            Logger.Info(Session.LogTargetName, "Remove the TransactionFlowProperty from the request");
                            var result = routingEntry.Callback.OnCallback(request);

                            Logger.Info(Session.LogTargetName, "Process Message 7");
                            forwarderMsg.AppendFormat("Message {0} forwarded", request.GetHashCode().ToString("x"));
               
                            Logger.Info(Session.LogTargetName, "Process Message 8");
                            return result;
                        }
                        catch (CommunicationException ceEx)
                        {
                            if (attempt > _MaxSendAttempts)
                            {
                                throw ceEx;
                            }
                            else
                            {
                                OnStatusMessage(string.Format(@"Error ({0}) sending message {1}. Will retry.", ceEx.GetType().Name, request.GetHashCode().ToString("x")));
                                System.Threading.Thread.Sleep(_SendAttemptFrequency);
                            }
                        }
                        catch (ForwarderNotRegisteredException fnrEx)
                        {
                            if (attempt > _MaxSendAttempts)
                            {
                                throw fnrEx;
                            }
                            else
                            {
                                OnStatusMessage(string.Format(@"Error ({0}) sending message {1}. Will retry.", fnrEx.GetType().Name, request.GetHashCode().ToString("x")));
                                System.Threading.Thread.Sleep(_SendAttemptFrequency);
                            }
                        }
                    }
                }
                catch (Exception ex) 
                {
                    forwarderMsg.AppendFormat(@"Error '{0}' forwarding message {1}" + "\n", ex.GetType().Name, request.GetHashCode().ToString("x"));
                    forwarderMsg.AppendLine(ex.ToString());
                    Logger.Info(Session.LogTargetName, forwarderMsg.ToString());
                    throw;
                }
                finally
                {
                    // Log Status Message
                    OnStatusMessage(forwarderMsg.ToString());
                }
            }
        }

        #endregion


        #region StatusMessage

        /// <summary>
        /// Status event allow consumers to be notified when the forwarding service is doing something interesting (ie registration, routing, etc).
        /// </summary>
        public event StatusMessageHandler StatusMessage
        {
            add { _StatusMessage += value; }
            remove { _StatusMessage -= value; }
        }
        /// <summary>
        /// Backing event variable for web service status.
        /// </summary>
        event StatusMessageHandler _StatusMessage;
        /// <summary>
        /// Triggers the StatusMessage event.
        /// </summary>
        /// <param name="msg"></param>
        void OnStatusMessage(string msg)
        {
            string statusMsg = DateTime.UtcNow.ToString("M/d/yyyy hh:mm:ss.fff") + "    " + msg;

            TraceSource.Instance.TraceInformation(statusMsg);
            TraceSource.Instance.Flush();
            if (_StatusMessage != null)
                _StatusMessage(statusMsg);
        }

        #endregion
    }
}
