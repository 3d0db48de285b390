/*
 * Relays the three file-write notifications across a remoting or app-domain boundary. As a
 * MarshalByRefObject it is reached from other domains through a proxy, so calls to the
 * Wrapper...Handler methods run on the wrapper in its home domain, which then invokes whatever
 * delegates are subscribed. Each event uses an explicit backing delegate with synchronized add and
 * remove, and each handler method invokes its delegate only when it has subscribers.
 */
using System;

namespace RenbeTor.IWS.FileLink
{
    internal class RemotableClassWrapper : MarshalByRefObject
    {
        private _InternalOnFileWriteStartedRemoteHandler m_FileWriteStarted;
        private _InternalOnFileWriteErrorRemoteHandler m_FileWriteError;
        private _InternalOnFileWriteCompletedRemoteHandler m_FileWriteCompleted;

        #region WrapperFileWriteStartedRemote
        public event _InternalOnFileWriteStartedRemoteHandler WrapperFileWriteStartedRemote
        {
            // Synchronized locks on the instance, so concurrent subscribe and unsubscribe calls do
            // not lose delegates.
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add { m_FileWriteStarted += value; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove { m_FileWriteStarted -= value; }
        }

        public void WrapperFileWriteStartedHandler()
        {
            // With no subscribers the call does nothing.
            if (m_FileWriteStarted != null)
            {
                m_FileWriteStarted();
            }
        }
        #endregion

        #region WrapperFileWriteErrorRemote
        public event _InternalOnFileWriteErrorRemoteHandler WrapperFileWriteErrorRemote
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add { m_FileWriteError += value; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove { m_FileWriteError -= value; }
        }
        /// <summary>
        /// Handled is passed by ref so a subscriber's answer flows back to the caller across the
        /// boundary.
        /// </summary>
        public void WrapperFileWriteErrorHandler(int ErrorID, string Msg, ref bool Handled)
        {
            if (m_FileWriteError != null)
            {
                m_FileWriteError(ErrorID, Msg, ref Handled);
            }
        }
        #endregion

        #region WrapperFileWriteCompletedRemote
        public event _InternalOnFileWriteCompletedRemoteHandler WrapperFileWriteCompletedRemote
        {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            add { m_FileWriteCompleted += value; }
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.Synchronized)]
            remove { m_FileWriteCompleted -= value; }
        }

        public void WrapperFileWriteCompletedHandler(string[] FileList)
        {
            if (m_FileWriteCompleted != null)
            {
                m_FileWriteCompleted(FileList);
            }
        }
        #endregion

        /// <summary>
        /// A null lease means the remoting lease never expires, so the wrapper stays reachable for
        /// as long as its domain lives.
        /// </summary>
        public override object InitializeLifetimeService()
        {
            return null;
        }
    }
}
