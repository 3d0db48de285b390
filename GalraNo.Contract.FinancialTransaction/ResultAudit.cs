using System.Text;

namespace GalraNo.Contract.FinancialTransaction
{
    /// <summary>
    /// Messages an engine gathers on a run. Trace and debug messages are kept apart, '|'-separated;
    /// the others make the message result. Failure says whether the run failed.
    /// </summary>
    public class ResultAudit
    {
        public enum MsgType
        {
            Info,
            Msg,
            Err,
            Trace,
            TRACE = Trace,
            Debug,
            DEBUG = Debug
        }

        private readonly StringBuilder m_Trace = new StringBuilder();
        private readonly StringBuilder m_Debug = new StringBuilder();
        private readonly StringBuilder m_Messages = new StringBuilder();

        public bool Failure { get; set; }

        public string TraceMessageResult
        {
            get { return m_Trace.ToString(); }
        }

        public string DebugMessageResult
        {
            get { return m_Debug.ToString(); }
        }

        public string MessageResult
        {
            get { return m_Messages.ToString(); }
        }

        public void AddMessage(MsgType type, string message)
        {
            StringBuilder target = type == MsgType.Trace ? m_Trace : type == MsgType.Debug ? m_Debug : m_Messages;
            if (target.Length > 0)
                target.Append('|');
            target.Append(message);
            if (type == MsgType.Err)
                Failure = true;
        }
    }
}
