/*
 * Connects a remote client to the singleton FtpClientManager. Start, Stop and GetAgentList pass
 * straight through to the manager. Register stores the client's callback, points the manager back
 * at this object and subscribes to its file-transfer-finished event, whose handler calls the
 * client directly. UpdateAgentSummary instead queues metrics for a background thread, which waits
 * on two auto-reset events: one says metrics are waiting, the other says stop. Register tears down
 * any earlier thread before starting a new one, and UnRegister and Dispose clear the callback and
 * stop the thread.
 */
using System;
using System.Collections.Generic;
using System.Threading;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.Common.Remoting;
using GalraNo.Core.Logging;
using System.Security.Permissions;
using System.Runtime.Remoting;

namespace GalraNo.Interfaces.FTPServer
{
    /// <summary>
    /// Implements a .NET Remoting class that provides communciatiction between the FTP Client and Server services.
    /// </summary>
    public class RosettaFTPServer : MarshalByRefObject, IFTPServerCommunication, IDisposable
    {
        /// <summary>
        /// Callback set by Register and cleared by UnRegister; while it is null, incoming metrics
        /// are dropped and ServerClosing does nothing.
        /// </summary>
        private IFTPClientEventHandler client = null;
        /// <summary>
        /// Filled by UpdateAgentSummary and drained by the fire thread; every access locks the
        /// queue's SyncRoot.
        /// </summary>
        private Queue<FTPMetrics> MetricsQueue = new Queue<FTPMetrics>();
        private AutoResetEvent fireEvent;
        private AutoResetEvent completeEvent;
        /// <summary>
        /// The order matters: index 0 is fireEvent and index 1 is completeEvent, because
        /// FireEventThreaded treats any WaitAny result other than 0 as a request to stop.
        /// </summary>
        private WaitHandle[] eventArray;
        private Thread fireThread;

        #region IDisposable Members

        /// <summary>
        /// Disconnect RealEventHandler.
        /// </summary>
        public void Dispose()
        {
            Logger.Trace("FTPServerCommunication.Dispose called");
            if (client != null)
                UnRegister();
            Logger.Trace("FTPServerCommunication.Dispose exited");
        }

        #endregion

        #region MBR lifetime management

        /// <summary>
        /// Overridden. Returns null to give lease infinite lifetime
        /// </summary>
        /// <returns></returns>
        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.Infrastructure)]
        public override object InitializeLifetimeService()
        {
            // A null lease means remoting never expires this object, so the client's proxy stays
            // valid for the life of the hosting process.
            return null;
        }

        #endregion

        #region Server Event Handlers/Methods

        /// <summary>
        /// Register the Client with the server.  The client needs a call back interface to be able to
        /// effect change on the client's display, so this is passed on as well.
        /// Will Throw RemotingException.
        /// </summary>
        public void Register(IFTPClientEventHandler clientEventHandler)
        {
            Logger.Trace("FTPServerCommunication.Register called");
            // Removing before adding keeps a single subscription from this instance even when
            // Register is called again; removing a handler that was never added does nothing.
            FtpClientManager.Instance.FileTransferFinishedEvent -= InstanceRaiseFtpClientManagerEvent;
            // Stops the previous client's thread and empties its queue before the new client takes
            // over.
            DestroyClientUpdateThread();
            client = clientEventHandler;
            FtpClientManager.Instance.ServerCommunication = this;
            FtpClientManager.Instance.FileTransferFinishedEvent += InstanceRaiseFtpClientManagerEvent;
            CreateClientUpdateThread();
            Logger.Trace("FTPServerCommunication.Register called");
        }

        /// <summary>
        /// UnRegister from the server giving the server the ability to revoke the FtpClientEventHandler.
        /// </summary>
        public void UnRegister()
        {
            Logger.Trace("FTPServerCommunication.Unregister called");
            // The callback is cleared before the thread is stopped, so new calls to
            // UpdateAgentSummary stop queueing while shutdown runs.
            client = null;
            FtpClientManager.Instance.ServerCommunication = null;
            FtpClientManager.Instance.FileTransferFinishedEvent -= InstanceRaiseFtpClientManagerEvent;
            DestroyClientUpdateThread();
            Logger.Trace("FTPServerCommunication.Unregister exited");
        }

        /// <summary>
        /// Request the list of agents configured from the server.
        /// </summary>
        /// <returns>A list of FTPAgentOptionsEntries - it provides all the options for all configured agents.</returns>
        public List<FTPOptions> GetAgentList()
        {
            Logger.Trace("FTPServerCommunication.GetAgentList requested from client.");
            return FtpClientManager.Instance.GetAllAgentOptions();
        }

        /// <summary>
        /// Use the client requested action to start all agents.
        /// </summary>
        public void Start()
        {
            Logger.Trace("FTPServerCommunication.StartAllAgents called");
            FtpClientManager.Instance.Start();
            Logger.Trace("FTPServerCommunication.StartAllAgents exited");
        }

        /// <summary>
        /// Runs on whichever thread raises the manager's event and calls the client synchronously,
        /// without using the queue or the fire thread.
        /// </summary>
        public void InstanceRaiseFtpClientManagerEvent(object sender, FtpEventArgs e)
        {
            FTPMetrics metricsToBeSent = new FTPMetrics
            {
                Agent = e.Agent,
                Count = e.Count,
                Status = e.Status,
                FileName = e.Filename,
                TimeStamp = e.TimeStamp

            };

            // Reads the field once so that an UnRegister between the null check and the call
            // cannot cause a NullReferenceException.
            IFTPClientEventHandler currentClient = this.client;
            if (currentClient != null)
                currentClient.UpdateFTPAgentSummary(metricsToBeSent);
        }

        /// <summary>
        /// Use the client requested action to stop all agents.
        /// </summary>
        public void Stop()
        {
            Logger.Trace("FTPServerCommunication.StopAllAgents called");
            FtpClientManager.Instance.StopAllAgents();
            Logger.Trace("FTPServerCommunication.StopAllAgents exited");
        }

        /// <summary>
        /// Tell the registered client that the service is closing.
        /// </summary>
        public void ServerClosing()
        {
            Logger.Trace("FTPServerCommunication.ServerClosing called");
            if (client != null)
            {
                // Any failure from the client, such as one that has already disconnected, is
                // ignored so the service can keep closing.
                try
                {
                    client.ServiceClosing();
                }
                catch
                {
                }
            }
            Logger.Trace("FTPServerCommunication.ServerClosing exited");
        }

        #endregion

        public RosettaFTPServer()
        {
        }

        public void FireEventThreaded()
        {
            while (true)
            {
                // Each Set wakes the wait once, because an AutoResetEvent resets when released. If
                // both events are set, WaitAny returns the lower index, 0, so the queue is drained
                // once more; the next loop then returns 1 and the thread exits.
                if (WaitHandle.WaitAny(eventArray) != 0)
                    break;

                // The whole queue moves to a local list under the lock, so remote calls run
                // without holding it and producers are never blocked by a slow client. Several
                // Sets before the thread wakes lead to one pass, and draining everything leaves
                // nothing behind.
                List<FTPMetrics> metricsList = new List<FTPMetrics>();
                lock (((System.Collections.ICollection)MetricsQueue).SyncRoot)
                {
                    while (MetricsQueue.Count > 0)
                    {
                        metricsList.Add(MetricsQueue.Dequeue());
                    }
                }
                // An exception stops the current batch, and the rest of that batch is lost; the
                // loop then waits for the next signal.
                try
                {
                    foreach (FTPMetrics metrics in metricsList)
                    {
                        client.UpdateFTPAgentSummary(metrics);
                    }
                }
                catch (Exception e)
                {
                    Logger.Error("FTPServerCommunication.FireEventThreaded threw exception : " + e);
                }
            }
        }

        /// <summary>
        /// Spin this thread so when it fires an event, it fires on its own thread to the client. 
        /// </summary>
        private void CreateClientUpdateThread()
        {
            Logger.Trace("FTPServerCommunication.CreateClientUpdateThread called");
            // New events are created on every call, and the array order matches the index check in
            // FireEventThreaded.
            eventArray = new WaitHandle[2];
            fireEvent = new AutoResetEvent(false);
            completeEvent = new AutoResetEvent(false);
            eventArray[0] = fireEvent;
            eventArray[1] = completeEvent;

            fireThread = new Thread(new ThreadStart(FireEventThreaded));
            fireThread.Start();
            Logger.Trace("FTPServerCommunication.CreateClientUpdateThread exited");
        }

        /// <summary>
        /// Tell the client update thread to go away.
        /// </summary>
        private void DestroyClientUpdateThread()
        {
            Logger.Trace("FTPServerCommunication.DestroyClientUpdateThread called");
            if (completeEvent != null)
                completeEvent.Set();
            if (fireThread != null)
            {
                // Waits up to 1000 ms for the thread to see completeEvent and exit on its own
                // before aborting it.
                if (!(fireThread.Join(1000)))
                {
                    try
                    {
                        Logger.Warning("ClientUpdate thread is about to be terminated forcefully.");
                        fireThread.Abort();
                    }
                    catch (Exception e)
                    {
                        Logger.Error("Exception thrown in FTPServerCommunication.DestroyClientUpdateThread : " + e);
                    }
                }
                fireThread = null;
            }
            // Leftover metrics are discarded so that a client registered later does not receive
            // the previous client's updates.
            lock (((System.Collections.ICollection)MetricsQueue).SyncRoot)
            {
                MetricsQueue.Clear();
            }
            Logger.Trace("FTPServerCommunication.DestroyClientUpdateThread exited");
        }

        public void UpdateAgentSummary(FTPMetrics metrics)
        {
            Logger.Trace("FTPServerCommunication.UpdateAgentSummary called");
            try
            {
                // Metrics that arrive while no client is registered are dropped rather than
                // queued.
                if (client != null)
                {
                    lock (((System.Collections.ICollection)MetricsQueue).SyncRoot)
                    {
                        MetricsQueue.Enqueue(metrics);
                    }

                    // Signalled after the lock is released, so the woken thread can take the lock
                    // straight away and find the new item.
                    fireEvent.Set();
                }
            }
            catch (RemotingException e)
            {
                // A remoting failure is taken to mean the client is gone, so the client is
                // unregistered, which also stops the fire thread.
                Logger.Error("FTPServerCommunication.UpdateAgentSummary threw exception : " + e);
                Logger.Info("FTPServerCommunication.ClientEventHandler assumed invalid, UnRegistering");
                UnRegister();
            }
            catch (Exception e)
            {
                Logger.Error("FTPServerCommunication.UpdateAgentSummary threw exception : " + e);
                Logger.Trace("FTPServerCommunication.UpdateAgentSummary exited");
            }
            Logger.Trace("FTPServerCommunication.UpdateAgentSummary exited");
        }
    }
}
