/*
 * Pairs a WCF channel with the factory that created it, so that one using block releases both of
 * them.
 */
using System;
using System.Transactions;
using System.ServiceModel;

namespace GalraNo.PatientPortal.Common
{
    public class Channel<T> : IDisposable
    {
        ChannelFactory<T> _ChannelFactory;
        T _Channel;

        public Channel(ChannelFactory<T> factory, T channelInstance)
        {
            _ChannelFactory = factory;
            _Channel = channelInstance;
        }

        public T Instance
        {
            get
            {
                return _Channel;
            }
        }

        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        private void Dispose(bool disposing)
        {
            if (disposing)
            {
                // A faulted communication object is aborted rather than disposed, because closing
                // a faulted channel throws. The factory is closed afterwards in both cases.
                if (_Channel is IDisposable)
                {
                    if (_Channel is ICommunicationObject && (_Channel as ICommunicationObject).State == CommunicationState.Faulted)
                        (_Channel as ICommunicationObject).Abort();
                    else
                        (_Channel as IDisposable).Dispose();
                }
                _ChannelFactory.Close();
            }
        }

        /// <summary>
        /// The finalizer passes false, so it releases nothing, and cleanup happens only through an
        /// explicit Dispose.
        /// </summary>
        ~Channel()
        {
            Dispose(false);
        }
    }
}
