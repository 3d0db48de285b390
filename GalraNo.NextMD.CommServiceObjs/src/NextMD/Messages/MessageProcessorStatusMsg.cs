/*
 * Holds a status text stamped with the local time at which it was created.
 */
using System;

namespace GalraNo.NextMD.Messages
{
    public class MessageProcessorStatusMsg : iMessageProcessorStatusMsg
    {
        DateTime _TimeStamp;
        String _Message;

        public MessageProcessorStatusMsg(String msg)
        {
            _TimeStamp = DateTime.Now;
            _Message = msg;
        }

        public String Message
        {
            get
            {
                return _Message;
            }
        }

        public DateTime TimeStamp
        {
            get
            {
                return _TimeStamp;
            }
        }

        /// <summary>
        /// Date and time use the current culture's short patterns, followed by " -- " and the text.
        /// </summary>
        public override string ToString()
        {
            return _TimeStamp.ToShortDateString() + " " + _TimeStamp.ToShortTimeString() + " -- " + _Message;
        }
    }
}
