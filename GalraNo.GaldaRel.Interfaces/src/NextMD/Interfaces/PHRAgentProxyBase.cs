/*
 * Turns a document request into a pending queue entry, saves it to the database, and raises
 * OnQueueEntryAvailable so that a subscriber can process it in the same call. The class is also
 * the transport for that processing, so the result text comes back through Send(string) into the
 * shared message field. ProcessQueueEntry then reads the entry's State: on success,
 * GenerateDocument returns the stored message as the document, and on failure it returns the
 * entry's Comments as the error. The order matters because the event has to run after the entry is
 * committed and before Message is read. The ITransportWithAttachment members do nothing and return
 * null.
 */
using System;
using System.Net.Security;
using System.Net.Sockets;
using System.Security.Cryptography.X509Certificates;
using System.Text;
using System.Xml.Serialization;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.NextMD.Interfaces
{
    /// <summary>
    /// One object serves as both the business-logic layer that raises queue events and the
    /// transport that receives the result, so each end of an entry's processing reaches the same
    /// message field.
    /// </summary>
    internal class PHRAgentProxyBase : NextMDIMHInterfaceAgentBase, IBusinessLogicLayer, IQueueEntryNotifier, ITransportWithAttachment
    {

        /// <summary>
        /// This is used here only in Dispose, where it is stopped if set.
        /// </summary>
        protected IBusinessLogicLayer bl;
        protected string parameters;
        protected string Parameters
        {
            get { return parameters; }
            set { parameters = value; }
        }

        protected AgentInfo AgentInfo
        {
            get { return m_ImportAgent; }
        }

        protected SubClassAgentOptions agentOptions = new SubClassAgentOptions();

        public PHRAgentProxyBase(string agentName, string dsnName, string userName, string password, string logDirectory, string logName)
            : base(agentName, dsnName, userName, password, logDirectory, logName)
        {

        }

        /// <summary>
        /// Send(string) fills this, and so does ProcessQueueEntry when an entry fails.
        /// GenerateDocument clears it after each call.
        /// </summary>
        private string message;

        public string Message
        {
            get { return message; }
        }

        /// <summary>
        /// The parameters argument is passed to AddQueueEntry as the queue id. Empty gives a fresh
        /// Guid, and any other text must parse as a Guid. Otherwise the FormatException is caught
        /// and its text becomes the error. Parameters is reset to empty rather than set.
        /// </summary>
        protected virtual bool GenerateDocument(string personID, Purpose purpose, string parameters, LogWriter logwriter,
            out string document, out string error, string requestParam = null)
        {
            error = document = string.Empty;
            bool procStatus = false;

            try
            {
                Parameters = string.Empty;
                // AddQueueEntry commits the entry first, so subscribers of the event see a saved
                // entry.
                if (ProcessQueueEntry(AddQueueEntry(purpose, personID, parameters, requestParam)))
                {
                    // Get the document in a Response string                
                    document = Message;
                    procStatus = true;
                }
                else
                {
                    // case of error
                    error = Message;
                }
            }
            catch (Exception ex)
            {

                // procStatus stays false, so a thrown exception always reports failure.
                error = ex.ToString();

                GalraNo.Core.ExceptionHandling.ExceptionHandler.HandleException(ex, m_TxtLogger.logName,
                    String.Format("Data base exception handled while processing ProcessQueueEntry:  person_id: {0}, parameters: {1}", personID, parameters));
            }
            finally {
                // Clearing this keeps a later call from returning text left over from this
                // request.
                message = string.Empty;
            }

            return procStatus;
        }

        #region IBusinessLogicLayer

        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;
        public event EventHandler<EventArgs> OnBatchComplete;

        /// <summary>
        /// The event runs synchronously. Success means State equals the Succeeded name as a string,
        /// so with no subscriber the entry stays Pending and the call returns false.
        /// </summary>
        internal bool ProcessQueueEntry(QueueEntry queueEntry)
        {
            if (OnQueueEntryAvailable != null)
            {
                OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));

                // OnBatchComplete is raised only when OnQueueEntryAvailable has a subscriber, and
                // only when it has a subscriber of its own.
                if (OnBatchComplete != null)
                    OnBatchComplete(this, new EventArgs());
            }

            // On failure, Comments replaces the message. On success, whatever Send stored is kept.
            if (queueEntry.State != QueueEntryState.State.Succeeded.ToString())
            {
                message = queueEntry.Comments;
            }

            return queueEntry.State == QueueEntryState.State.Succeeded.ToString();

        }
        #endregion

        internal QueueEntry AddQueueEntry(Purpose purpose, string personId, string queueId = null, string requestParam = null)
        {
            QueueEntryCollection queueEntryCollection = new QueueEntryCollection(m_ImportAgent);
            QueueEntry _queueEntry = queueEntryCollection.New();
            // A null or empty queueId gives a new Guid, and any other value must be Guid text or
            // this throws before anything is saved.
            _queueEntry.QueueID = string.IsNullOrEmpty(queueId) ? Guid.NewGuid() : new Guid(queueId);
            _queueEntry.State = QueueEntryState.State.Pending.ToString();
            _queueEntry.Type = purpose.ToString();
            // Practice_Id, Enterprise_Id and Interface_User_Id must be present in the agent
            // options as NGValue values.
            _queueEntry.PracticeID = ((NGValue)m_ImportAgent.Options["Practice_Id"]).GetString();
            _queueEntry.EnterpriseID = ((NGValue)m_ImportAgent.Options["Enterprise_Id"]).GetString();
            _queueEntry.AgentName = m_ImportAgent.Name;
            _queueEntry.AgentType = m_ImportAgent.Type;
            _queueEntry.PersonID = new Guid(personId);
            _queueEntry.Parameters = requestParam;

            _queueEntry.CreatedBy = ((NGValue)m_ImportAgent.Options["Interface_User_Id"]).GetInt32();
            // Modifier and timestamps copy the creator and creation time, so a new entry carries
            // matching create and modify values.
            _queueEntry.ModifiedBy = _queueEntry.CreatedBy;
            _queueEntry.CreateTimeStamp = DateTime.Now;
            _queueEntry.ModifyTimeStamp = _queueEntry.CreateTimeStamp;

            queueEntryCollection.AddToCollection(_queueEntry);
            // The database client is disposed right after the commit.
            using (DatabaseClient dbc = m_ImportAgent.CreateDBClient())
            {
                queueEntryCollection.Commit(dbc);
            }
            return _queueEntry;
        }

        private string basicAuthentication = string.Empty;

        public string BasicAuthentication
        {
            set { basicAuthentication = value; }
        }

        public string Get()
        {
            return null;
        }

        public virtual string Send(string message, System.Collections.Generic.List<HttpAttachment> attachments)
        {
            return null;
        }

        public string URL
        {
            set { }
        }

        public string SoapAction
        {
            set { }
        }

        #region TransportInteripProvider Members

        public override void Commit()
        {
            //do nothing
        }

        public override bool SupportsAck
        {
            get { return true; }
        }

        public override string Receive()
        {
            return null;
        }

        /// <summary>
        /// Storing the text lets GenerateDocument return it as the document once processing
        /// succeeds.
        /// </summary>
        public override void Send(string message)
        {
            this.message = message;
        }
        public override void Start()
        {
        }

        public override void Stop()
        {
        }

        /// <summary>
        /// Stops bl, then disposes the agent's log writer before the agent itself, then lets the
        /// base class clean up.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                if (bl != null)
                    bl.Stop();

                if (null != m_ImportAgent)
                {
                    ((IDisposable)m_ImportAgent.LogWriter).Dispose();
                    m_ImportAgent.Dispose();
                }

            }
            base.Dispose(disposing);
        }



        #endregion
    }
}
