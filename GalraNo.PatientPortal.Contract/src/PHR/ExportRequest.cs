/*
 * Describes one export message for a practice: its identifiers, a type and file name, message text
 * and parameters, a creation time, and the count and time of send attempts. The class is sealed
 * and only stores values, and nothing here sets a default, so unset Guids are Guid.Empty, unset
 * DateTimes are DateTime.MinValue and unset strings are null.
 */
using System;
using System.Runtime.Serialization;
using System.Data.SqlTypes;

namespace GalraNo.PatientPortal.Contract.PHR
{
    [DataContract(Namespace = "http://www.galrano.com/PatientPortal")]
    public sealed class ExportRequest
    {
        #region [ Fields ]

        private Guid _internalGuid;
        private Guid _typeGuid;
        private Guid _practiceId;
        private int _messageParam1;
        /// <summary>
        /// SendAttemptCount and LastSendAttempt are plain storage; this class never increments the
        /// count or stamps the time itself.
        /// </summary>
        private int _sendAttemptCount;
        private DateTime _lastSendAttempt;
        private string _type;
        private string _fileName;
        private string _messageParam7;
        private string _message;
        private DateTime _createTimeStamp;
        private Guid _proxyId;
        #endregion
        #region [ Properties ]
        [DataMember]
        public Guid InternalGuid
        {
            get { return _internalGuid; }
            set { _internalGuid = value; }
        }
        [DataMember]
        public Guid TypeGuid
        {
            get { return _typeGuid; }
            set { _typeGuid = value; }
        }
        [DataMember]
        public Guid PracticeId
        {
            get { return _practiceId; }
            set { _practiceId = value; }
        }
        /// <summary>
        /// MessageParam1 is an int while MessageParam7 is a string; both pass through unchanged.
        /// </summary>
        [DataMember]
        public int MessageParam1
        {
            get { return _messageParam1; }
            set { _messageParam1 = value; }
        }
        [DataMember]
        public int SendAttemptCount
        {
            get { return _sendAttemptCount; }
            set { _sendAttemptCount = value; }
        }
        [DataMember]
        public DateTime LastSendAttempt
        {
            get { return _lastSendAttempt; }
            set { _lastSendAttempt = value; }
        }
        [DataMember]
        public string Type
        {
            get { return _type; }
            set { _type = value; }
        }

        [DataMember]
        public string FileName
        {
            get { return _fileName; }
            set { _fileName = value; }
        }
        [DataMember]
        public string MessageParam7
        {
            get { return _messageParam7; }
            set { _messageParam7 = value; }
        }
        [DataMember]
        public string Message
        {
            get { return _message; }
            set { _message = value; }
        }
        [DataMember]
        public DateTime CreateTimeStamp
        {
            get { return _createTimeStamp; }
            set { _createTimeStamp = value; }
        }
        /// <summary>
        /// ProxyId has no DataMember attribute, so DataContractSerializer leaves it out of the
        /// message and the receiving side sees Guid.Empty.
        /// </summary>
        public Guid ProxyId
        {
            get { return _proxyId; }
            set { _proxyId = value; }
        }
        #endregion
    }
}
