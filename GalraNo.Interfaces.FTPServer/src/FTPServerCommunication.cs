/*
 * Remoting-facing endpoint that lets one registered client call into the shared FtpClientManager
 * and receive transfer progress back. Register stores the client callback, hooks the manager's
 * transfer event and starts a background delivery thread. Each transfer event becomes an
 * FTPMetrics that is queued under the queue's SyncRoot lock, and the thread is woken to push the
 * queued items to the client. UnRegister or Dispose clears the client and stops that thread,
 * discarding any undelivered metrics. Agent start, stop and listing calls are forwarded straight
 * to the manager singleton.
 */
using System;
using System.Collections.Generic;
using System.Runtime.Remoting;
using System.Security.Permissions;
using System.Threading;
using GalraNo.Interfaces.Common.FTP;
using GalraNo.Interfaces.Common.Remoting.Client;
using GalraNo.Interfaces.Common.Remoting.Service;
using GalraNo.Core.Logging;

namespace GalraNo.Interfaces.FTPServer
{
    public class FTPServerCommunication : MarshalByRefObject, IFtpServerCommunication, IServerCommunication, IDisposable
    {
        // ReSharper disable InconsistentNaming
        private readonly Queue<FTPMetrics> MetricsQueue = new Queue<FTPMetrics>();
        /// <summary>
        /// Remote callback target; while it is null, UpdateAgentSummary drops incoming metrics.
        /// </summary>
        private IClientEventHandler client;
        private AutoResetEvent FireEvent;
        private AutoResetEvent CompleteEvent;
        /// <summary>
        /// Wait set for the delivery thread: index 0 is FireEvent (metrics waiting) and index 1 is
        /// CompleteEvent (shut down). The index WaitAny returns selects the branch in
        /// FireEventThreaded.
        /// </summary>
        private WaitHandle[] eventArray;
        Thread FireThread;
        // ReSharper restore InconsistentNaming


        public void Dispose()
        {
            Logger.Trace("FTPServerCommunication.Dispose called");
            // UnRegister runs only when a client is registered, so disposing an unregistered
            // instance does nothing besides logging.
            if (client != null)
                UnRegister();
            Logger.Trace("FTPServerCommunication.Dispose exited");
        }

        // RemotingService will attempt to cleanup using a lease based system by default.
        // This would look for ISponsor instances and ask them to reliquish their reference
        // before removing the service. This ensures a service which has expired its TTL
        // or has otherwise been disconnected cannot be inadvertantly reinitialized using
        // the original well known service URI.
        // This function ensures that the service relies on Infrastructure which typically
        // calls Disconnect to remove the reference from the list of well-known services.
        [SecurityPermission(SecurityAction.LinkDemand, Flags = SecurityPermissionFlag.Infrastructure)]
        public override Object InitializeLifetimeService()
        {
            // With no lease, the object stays reachable until FtpClientManager.Stop removes it
            // with RemotingServices.Disconnect.
            return null;
        }

        public void Register(IClientEventHandler clientEventHandler)
        {
            Logger.Trace("FTPServerCommunication.Register called");
            client = clientEventHandler;
            // The manager calls back through this reference in Stop, first ServerClosing and then
            // Disconnect.
            FtpClientManager.Instance.ServerCommunication = this;
            // Removing before adding keeps exactly one subscription when Register is called more
            // than once, so each transfer event is queued once rather than once per Register call.
            FtpClientManager.Instance.FileTransferFinishedEvent -= InstanceRaiseFtpClientManagerEvent;
            FtpClientManager.Instance.FileTransferFinishedEvent += InstanceRaiseFtpClientManagerEvent;
            // Any previous delivery thread is torn down inside CreateClientUpdateThread before a
            // new one starts.
            CreateClientUpdateThread();
            Logger.Trace("FTPServerCommunication.Register called");
        }

        public void UnRegister()
        {
            Logger.Trace("FTPServerCommunication.Unregister called");
            // Cleared first so that transfer events arriving during teardown are dropped by
            // UpdateAgentSummary instead of being queued.
            client = null;
            // The subscription to the manager's event stays attached; with client null,
            // InstanceRaiseFtpClientManagerEvent ignores those events.
            FtpClientManager.Instance.ServerCommunication = null;
            DestroyClientUpdateThread();
            Logger.Trace("FTPServerCommunication.Unregister exited");
        }

        // Performing RPC calls
        public List<FTPOptions> GetAgentList()
        {
            Logger.Trace("FTPServerCommunication.GetAgentList requested from client.");
            return FtpClientManager.Instance.GetAllAgentOptions();
        }

        public void Start()
        {
            Logger.Trace("FTPServerCommunication.StartAllAgents called");
            FtpClientManager.Instance.Start();
            Logger.Trace("FTPServerCommunication.StartAllAgents exited");
        }

        public void InstanceRaiseFtpClientManagerEvent(object sender, FtpEventArgs e)
        {
            // Copies the event fields into the FTPMetrics object that is later sent to the client.
            var metrics = new FTPMetrics
                { Name = e.Agent, Count = e.Count, Status = e.Status, FileName = e.Filename, TimeStamp = e.TimeStamp };
            // Reads the field once so the null check uses one snapshot even if UnRegister runs on
            // another thread.
            var currentClient = client;
            if (currentClient != null)
                UpdateAgentSummary(metrics);
        }

        public void Stop()
        {
            Logger.Trace("FTPServerCommunication.StopAllAgents called");
            FtpClientManager.Instance.StopAllAgents();
            Logger.Trace("FTPServerCommunication.StopAllAgents exited");
        }

        public void ServerClosing()
        {
            Logger.Trace("FTPServerCommunication.ServerClosing called");

            // Callback failures are swallowed so ServerClosing always returns, letting
            // FtpClientManager.Stop go on to disconnect this object.
            if (client != null)
            {
                try
                {
                    client.ServiceClosing(true);
                }
                catch { }
            }

            Logger.Trace("FTPServerCommunication.ServerClosing exited");
        }

        /// <summary>
        /// Body of the delivery thread started by CreateClientUpdateThread; it loops until
        /// CompleteEvent is signalled.
        /// </summary>
        public void FireEventThreaded() 
        {
            while (true) 
            {
                // Blocks until one of the two events fires. When both are set, WaitAny reports the
                // lowest index, so pending metrics are delivered before the shutdown signal is
                // seen on the next pass.
                int index = WaitHandle.WaitAny(eventArray); 
                if (index == 0)
                {
                    // Copies the whole queue under the lock and calls the client outside it, so
                    // transfer threads are not held up by remote calls. AutoResetEvent folds
                    // several Set calls into one wake-up, so draining everything keeps items from
                    // waiting for a later signal.
                    List<FTPMetrics> metricsList = new List<FTPMetrics>();
                    lock (((System.Collections.ICollection)MetricsQueue).SyncRoot)
                    {
                        while (MetricsQueue.Count > 0)
                        {
                            metricsList.Add(MetricsQueue.Dequeue());
                        }
                    }
                    // One try covers the whole batch: if a client call throws, the error is logged
                    // and the rest of that batch is dropped, while the thread keeps running.
                    try
                    {
                        foreach (FTPMetrics metrics in metricsList)
                        {
                            client.UpdateAgentSummary(metrics);
                        }
                    }
                    catch (Exception ex)
                    {
                        Logger.Error("FTPServerCommunication.FireEventThreaded threw exception : " + ex);
                    }
                }
                else
                    break;
            }
        }

        private void CreateClientUpdateThread()
        {
            Logger.Trace("FTPServerCommunication.CreateClientUpdateThread called");
            // When Register is called again, the old thread and its events are replaced rather
            // than left running beside a second delivery thread.
            if (FireThread != null)
                DestroyClientUpdateThread();
            eventArray = new WaitHandle[2];
            // Both events start unsignalled, so the new thread blocks in WaitAny until metrics
            // arrive or teardown begins.
            FireEvent = new AutoResetEvent(false);
            CompleteEvent = new AutoResetEvent(false);
            eventArray[0] = FireEvent;
            eventArray[1] = CompleteEvent;
            FireThread = new Thread(FireEventThreaded);
            FireThread.Start();
            Logger.Trace("FTPServerCommunication.CreateClientUpdateThread exited");
        }

        private void DestroyClientUpdateThread()
        {
            Logger.Trace("FTPServerCommunication.DestroyClientUpdateThread called");
            // Signalling CompleteEvent makes WaitAny return 1, and the loop breaks.
            if (CompleteEvent != null)
                CompleteEvent.Set();

            if (FireThread != null)
            {
                // Allows one second for a delivery in progress to finish; after that the thread is
                // aborted.
                if (!FireThread.Join(1000))
                {
                    try
                    {
                        Logger.Warning("ClientUpdate thread is about to be terminated forcefully.");
                        FireThread.Abort();
                    }
                    catch (Exception ex)
                    {
                        Logger.Error("Exception thrown in FTPServerCommunication.DestroyClientUpdateThread : " + ex);
                    }
                }
                FireThread = null;
            }
            // Undelivered metrics are discarded so a later Register does not send stale entries to
            // the new client.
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
                // Nothing is queued without a registered client, so the queue does not grow while
                // no one is listening.
                if (client != null)
                {
                    lock (((System.Collections.ICollection)MetricsQueue).SyncRoot)
                    {
                        MetricsQueue.Enqueue(metrics);
                    }
                    // Wakes the delivery thread; several metrics queued before it runs are sent in
                    // one pass.
                    FireEvent.Set();
                }
            }
            catch (RemotingException reException)
            {
                Logger.Error("FTPServerCommunication.UpdateAgentSummary threw exception : " + reException);
                Logger.Info("FTPServerCommunication.ClientEventHandler assumed invalid, UnRegistering");
                // UnRegister clears the client and stops the delivery thread, so later transfer
                // events are dropped until Register is called again.
                UnRegister();
            }
            catch (Exception ex)
            {
                Logger.Error("FTPServerCommunication.UpdateAgentSummary threw exception : " + ex);
                Logger.Trace("FTPServerCommunication.UpdateAgentSummary exited");
            }
            Logger.Trace("FTPServerCommunication.UpdateAgentSummary exited");
        }
    }
}
