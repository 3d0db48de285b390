/*
 * Read-only notification messages that queue processors emit. The base message carries text,
 * source ID and name, database name, message type and a creation timestamp. The
 * transaction-complete message adds a processing time, a success flag and a transaction type.
 * Fields are set only in constructors and exposed without setters, and the copy constructors chain
 * base-first so Clone on either type returns a full field-by-field copy.
 */
using System;
using System.Xml.Serialization;

namespace GalraNo.GaldaRel.Messages
{
    /// <summary>
    /// SerializableAttribute is not inherited, which is why the derived message class below carries
    /// its own.
    /// </summary>
    [Serializable()]
    public class QueueProcessorNotificationMessageBase : iQueueProcessorMessage
    {
        private string _Message;
        private string _TimeStamp;
        private string _SourceID;
        private string _SourceName;
        private string _DBName;
        private enumQueueProcessorMessageType _Type;


        public QueueProcessorNotificationMessageBase(string msg, string src_id, string src_name,
            string dbname, enumQueueProcessorMessageType type)
        {
            // The timestamp is captured once at construction as text, so its format follows the
            // current thread's culture and it cannot be parsed back reliably under a different
            // culture.
            this._TimeStamp = DateTime.Now.ToString();
            this._Message = msg;
            this._SourceID = src_id;
            this._SourceName = src_name;
            this._DBName = dbname;
            this._Type = type;

        }
        /// <summary>
        /// Keeps the source's TimeStamp instead of taking a new one, so a clone reports the
        /// original creation time.
        /// </summary>
        public QueueProcessorNotificationMessageBase(QueueProcessorNotificationMessageBase src)
        {
            this._TimeStamp = src._TimeStamp;
            this._Message = src._Message;
            this._SourceID = src._SourceID;
            this._SourceName = src._SourceName;
            this._DBName = src._DBName;
            this._Type = src._Type;

        }

        public string TimeStamp
        {
            get
            {
                return this._TimeStamp;
            }
        }

        public string Message
        {
            get
            {
                return this._Message;
            }
        }

        public string SourceID
        {
            get
            {
                return this._SourceID;
            }
        }

        public string SourceName
        {
            get
            {
                return this._SourceName;
            }
        }

        public string DBName
        {
            get
            {
                return this._DBName;
            }
        }

        public enumQueueProcessorMessageType MessageType
        {
            get
            {
                return this._Type;
            }
        }
        #region iQueueProcessorMessage Members

        /// <summary>
        /// Returns a copy of the base fields; derived messages override this to copy their own
        /// fields as well.
        /// </summary>
        public virtual iQueueProcessorMessage Clone()
        {
            return new QueueProcessorNotificationMessageBase(this);
        }

        #endregion
    }

    [Serializable()]
    public class QueueProcessorsTransCompleteMessage : QueueProcessorNotificationMessageBase
    {
        private long _ProcessingTime;
        private bool _WasSuccessful;
        private string _TransactionType = "";


        /// <summary>
        /// The base constructor runs first and stamps the time, then the three transaction fields
        /// are stored.
        /// </summary>
        public QueueProcessorsTransCompleteMessage(string msg, string src_id, string src_name,
            string dbname, enumQueueProcessorMessageType type, long processingtime, bool wasSuccesful, string TransactionType)
            : base(msg, src_id, src_name, dbname, type)
        {
            _ProcessingTime = processingtime;
            _WasSuccessful = wasSuccesful;
            _TransactionType = TransactionType;
        }

        /// <summary>
        /// base(src) copies the shared fields, including the original timestamp, before the derived
        /// fields are copied.
        /// </summary>
        public QueueProcessorsTransCompleteMessage(QueueProcessorsTransCompleteMessage src)
            :base(src)
        {
            _ProcessingTime = src._ProcessingTime;
            _WasSuccessful = src._WasSuccessful;
            _TransactionType = src._TransactionType;
        }

        public long ProcessingTime
        {
            get
            {
                return _ProcessingTime;
            }
        }
        public bool WasSucessful
        {
            get
            {
                return _WasSuccessful;
            }
        }
        public string TransactionType
        {
            get
            {
                return _TransactionType;
            }
        } 
        #region iQueueProcessorMessage Members

        /// <summary>
        /// Overrides the base Clone, so it also runs when called through iQueueProcessorMessage
        /// or the base type.
        /// </summary>
        public override iQueueProcessorMessage Clone()
        {
            return new QueueProcessorsTransCompleteMessage(this);
        }

        #endregion
    }
}
