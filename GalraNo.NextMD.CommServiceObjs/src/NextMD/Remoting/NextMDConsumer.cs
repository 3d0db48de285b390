/*
 * Runs a worker loop that drains a shared message queue and sends each message to every registered
 * remote client except the one it came from. The queue, the client table and the key list all come
 * in through the constructor; dequeuing takes the queue's SyncRoot lock, and delivery takes the
 * table's SyncRoot lock. An array of sync events drives the loop: the event at index 1 stops it,
 * and any other event wakes it to drain the queue until it is empty. A client that fails is
 * dropped in place, and queue overload and delivery errors are written through EventLogEx.
 */
using System;
using System.Threading;
using System.Diagnostics;
using System.Collections;
using GalraNo.NextMD;
using GalraNo.Core.Logging;
using GalraNo.Core.ExceptionHandling;
using System.Collections.Generic;

namespace GalraNo.NextMD.Remoting
{
    internal class NextMDConsumer : GalraNo.Core.Logging.LogEvents
    {
        private NextMDMessageQueue _queue;
        private NextMDSyncEvents _syncEvents;
        /// <summary>
        /// Maps each key in _Keys to a client. When a client fails, its entry is set to null and
        /// its key blanked rather than removed.
        /// </summary>
        private Hashtable _Ouputs;
        private List<String> _Keys;
        private string lastExceptionEventMessage = "";

        public NextMDConsumer(NextMDMessageQueue q, NextMDSyncEvents e, Hashtable outputs, List<String> keys)
        {
            _queue = q;
            _syncEvents = e;
            _Ouputs = outputs;
            _Keys = keys;
        }
        public void ThreadRun()
        {
            iRemotingMessage objNextMDMessage;
            bool bWaitCycle;
            int i;

            // set thread name for easy reference
            try
            {
                Thread.CurrentThread.Name = "GalraNo Logging Thread";

                // WaitAny returns the index of the signalled event. Index 1 ends the thread; any
                // other index starts one drain of the queue.
                while (WaitHandle.WaitAny(_syncEvents.EventArray) != 1)
                {
                    try
                    {
                        // Limits the size warning to one per drain: the flag is set when a warning
                        // fires and cleared once the count drops below 10. For example, counts
                        // 5001 and 5002 give one warning, and after the count falls to 9 a later
                        // 5001 warns again.
                        bWaitCycle = false;
                        while (true)
                        {
                            // Only the dequeue runs under the queue lock, so the queue is free for
                            // other lock holders while clients are being called.
                            lock (_queue.SyncRoot)
                            {
                                if (_queue.Count > 0)
                                {
                                    objNextMDMessage = _queue.Dequeue();
                                }
                                else
                                {
                                    // An empty queue ends the drain, and the thread goes back to
                                    // waiting on the events.
                                    break;
                                }
                            }
                            // process into specified collection
                            if (objNextMDMessage != null)
                            {
                                if ((_queue.Count > 5000) && (!bWaitCycle))
                                {
                                    FireQueueSizeWarningEvent(objNextMDMessage, _queue.Count);
                                    bWaitCycle = true;
                                }
                                if (_queue.Count < 10)
                                {
                                    // reset
                                    bWaitCycle = false;
                                }
                                try
                                {
                                    lock (_Ouputs.SyncRoot)
                                    {
                                        GalraNo.Core.Logging.Logger.Trace("Before LOCK Publish  : " + this._Keys.Count.ToString());
                                        // Indexing by position works because failed entries are
                                        // blanked rather than removed, so the list keeps its
                                        // length throughout the loop.
                                        for (i = 0; i < _Keys.Count; i++)
                                        {
                                            if ((!String.IsNullOrEmpty(_Keys[i])))
                                            {
                                                try
                                                {
                                                    GalraNo.Core.Logging.Logger.Trace(string.Format("Sending {0}  Source {1} ", (_Ouputs[_Keys[i]] as iRemoteClient).ID, objNextMDMessage.SourceID));
                                                    // Do not send the Msgs to the Same Client.
                                                    if ((_Ouputs[_Keys[i]] as iRemoteClient).ID != objNextMDMessage.SourceID)
                                                    {
                                                        GalraNo.Core.Logging.Logger.Trace(string.Format("Sending To : {0}", (_Ouputs[_Keys[i]] as iRemoteClient).ID));
                                                        (_Ouputs[_Keys[i]] as iRemoteClient).FireMessageReceived(objNextMDMessage);
                                                    }
                                                }
                                                catch (Exception exx)
                                                {
                                                    // Any failure while calling a client drops that
                                                    // client, including a table entry that is null or
                                                    // not an iRemoteClient, which makes the cast null.
                                                    // Its table value becomes null and its key empty, so
                                                    // later messages skip it.
                                                    GalraNo.Core.Logging.Logger.Trace("Before Clean up ");
                                                    if (_Keys.Count > 0)
                                                    {
                                                        _Ouputs[_Keys[i]] = null;
                                                        _Keys[i] = String.Empty;
                                                    }
                                                    // ShowGUI is reached through the type name, so
                                                    // setting it here changes it for every other user of
                                                    // ExceptionHandler as well.
                                                    ExceptionHandler.ShowGUI = false;
                                                    ExceptionHandler.HandleException(exx);
                                                    GalraNo.Core.Logging.Logger.Trace("After Clean up ");
                                                }
                                            }
                                        }
                                    }
                                }
                                catch (Exception ex)
                                {
                                    ExceptionHandler.ShowGUI = false;
                                    ExceptionHandler.HandleException(ex);
                                    // Reported through FireLogExceptionEvent, which skips repeats
                                    // of the same message.
                                    FireLogExceptionEvent(objNextMDMessage, _queue.Count, ex);
                                }
                                if (LogProvider.Instance.Logging)
                                {
                                    FireMessageLoggedEvent(objNextMDMessage, _queue.Count);
                                }
                            }
                        }
                    } catch (Exception ex)
                    {
                        ExceptionHandler.ShowGUI = false;
                        ExceptionHandler.HandleException(ex);
                    }
                }
            }
            catch (Exception ex)
            {
                ExceptionHandler.ShowGUI = false;
                ExceptionHandler.HandleException(ex);
            }
        }
        public override event LogEventHandler MessageLogged;
        public override event LogEventHandler QueueSizeWarning;
        public override event LogEventHandler LogException;

        private void FireMessageLoggedEvent(iRemotingMessage msg, long queueSize)
        {
        }

        private void FireQueueSizeWarningEvent(iRemotingMessage msg, long queueSize)
        {
            try
            {
                // If writing the warning fails, the error is printed to the console, so it cannot
                // escape into the delivery loop.
                EventLogEx.WriteEntrySafe("GalraNo.Core", "Log Queue Size Warning Detected, Queue size is: " + queueSize.ToString(), EventLogEntryType.Warning);
            } catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }
        }

        private void FireLogExceptionEvent(iRemotingMessage msg, long queueSize, Exception writerEx)
        {
            try
            {
                // Only a message that differs from the last one written gets logged. For example,
                // errors A, A, B, A write A, B, A.
                if (lastExceptionEventMessage != writerEx.Message)
                {
                    lastExceptionEventMessage = writerEx.Message;
                    EventLogEx.WriteEntrySafe("GalraNo.Core", "Log Exception Detected: " + writerEx.Message + "", EventLogEntryType.Warning);
                }
            } catch (Exception ex)
            {
                Console.WriteLine(ex.Message);
            }

        }
    }

}
