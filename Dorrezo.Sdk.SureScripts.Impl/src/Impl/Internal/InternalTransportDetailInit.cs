/*
 * Holds the five transport header values as settable properties behind ITransportDetailInitialize,
 * so a TransportDetail can be built from them. It can start empty or copy an existing detail, and
 * individual fields can then be overwritten before use.
 */
using Dorrezo.Sdk.SureScripts.Data;
using Dorrezo.Sdk.SureScripts.Data.Internal;

namespace Dorrezo.Sdk.SureScripts.Impl.Internal
{
#pragma warning disable 1591
    public class InternalTransportDetailInit : ITransportDetailInitialize
    {
        public InternalTransportDetailInit()
	    {
	    }
        /// <summary>
        /// Copies every field from the given detail; a null source leaves all five values at their
        /// defaults instead of throwing.
        /// </summary>
        public InternalTransportDetailInit(TransportDetail transportDetail)
            : this()
        {
            if (transportDetail != null)
            {
                this._From = transportDetail.From;
                this._MessageId = transportDetail.MessageId;
                this._RelatesToMessageId = transportDetail.RelatesToMessageId;
                this._SentTime = transportDetail.SentTime;
                this._To = transportDetail.To;
            }
        }

        #region ITransportDetailInitialize implementation

        private string _From;
        public string From
        {
            get { return _From; }
            set { _From = value; }
        }

        private string _MessageId;
        public string MessageId
        {
            get { return _MessageId; }
            set { _MessageId = value; }
        }

        private string _RelatesToMessageId;
        public string RelatesToMessageId
        {
            get { return _RelatesToMessageId; }
            set { _RelatesToMessageId = value; }
        }

        private Common.PartialDateTime _SentTime;
        public Common.PartialDateTime SentTime
        {
            get { return _SentTime; }
            set { _SentTime = value; }
        }

        private string _To;
        public string To
        {
            get { return _To; }
            set { _To = value; }
        }

        #endregion ITransportDetailInitialize implementation
    }
#pragma warning restore 1591    
}
