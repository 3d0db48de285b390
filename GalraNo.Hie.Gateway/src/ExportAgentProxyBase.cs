/*
 * Wraps a configured export agent so that callers can queue work for one person and receive the
 * processed queue entries back through events. Each constructor parses the request's parameter XML
 * into an EZDom, calls Init with an agent name from ContentGeneration and then forces several
 * agent options. AddQueueEntry reads practice, encounter and user values from that parsed XML,
 * falling back to agent options, and commits a new entry right away. ProcessQueueEntry passes an
 * entry to the event subscribers, keeps its comments as the message unless it is in the ERROR
 * state, and reports whether it ended in error. Dispose stops the created agent before disposing
 * agentInfo.
 */
using System;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using GalraNo.Hie.Gateway.GalraNoServices.BL;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Hie.Gateway
{
	internal class ExportAgentProxyBase: AgentProxyBase, IQueueEntryNotifier, IBusinessLogicLayer
    {
		#region Fields and Properties

        public event EventHandler<QueueEntryEventArgs> OnQueueEntryAvailable;

        public event EventHandler<EventArgs> OnBatchComplete;

        /// <summary>
        /// Holds the parsed request parameters; Profile, GetEncounterId, GetUserId and
        /// GetPracticeId all read from it.
        /// </summary>
        private readonly EZDom dom;

        private bool IncludeSensitiveData { get; set; }

        private readonly ContentGeneration config;

        private readonly ICoreLogger logger;

	    #endregion

		#region Constructors

        internal ExportAgentProxyBase (DbConfigSection dbConfig, ContentGeneration config, ICoreLogger logger, GenerateContentRequestBo requestBo)
            : base(dbConfig.ConnectionString, requestBo.PersonId, requestBo.Parameters)
        {
            this.logger = logger;
            this.config = config;
            this.IncludeSensitiveData = requestBo.IncludeSensitiveData;
            dom = new EZDom ();
            dom.LoadXml (this.parameters);
            // OverwriteAgentOptions dereferences agentInfo, so it runs after Init.
            this.Init (config.FormattingAgent);
            OverwriteAgentOptions ();
        }

        internal ExportAgentProxyBase(DbConfigSection dbConfig, ContentGeneration config, ICoreLogger logger, RegisterOnDemandRequestBo requestBo)
            : base(dbConfig.ConnectionString, requestBo.PersonId, requestBo.Parameters)
        {
            this.logger = logger;
            this.config = config;
            dom = new EZDom();
            // An empty parameter string skips loading, so the lookups then find no nodes and fall
            // back to agent options or Guid.Empty.
            if (!this.parameters.IsNullOrEmpty())
            {
                dom.LoadXml(this.parameters);
            }
            // IncludeSensitiveData is not set on this path, so it stays false and
            // Include_Sensitive_Data is written as false.
            this.Init(config.HIEOnDemandRegistrationExportAgentName);
            OverwriteAgentOptions();
        }

	    #endregion

		#region Public
        public Guid InterfaceId
        {
            get { return this.agentInfo != null ? this.agentInfo.Id : Guid.Empty; }
        }

        public string Profile
        {
            get { return this.dom != null ? dom.GetNodeValue("/parameters/profile") : String.Empty; }
        }
        #endregion

		#region common methods
        /// <summary>
        /// The two convert formats are only replaced when the option already exists, so no new
        /// option is added for them.
        /// </summary>
        private void OverwriteAgentOptions()
        {
            this.agentInfo.Options["Skip_Message_On_Unhandled_Error"] = new NGValue("Yes");
            this.agentInfo.Options["Include_Sensitive_Data"] = new NGValue(this.IncludeSensitiveData);
            if(this.agentInfo.Options.OptionExist("Document_Convert_Format"))
            {
                this.agentInfo.Options["Document_Convert_Format"] = new NGValue("PDF");
            }
            if (this.agentInfo.Options.OptionExist("Image_Convert_Format"))
            {
                this.agentInfo.Options["Image_Convert_Format"] = new NGValue("PDF");
            }
        }

        protected override XMLLogWriter GetLogger ()
        {
            if (this.logger == null) {
                return base.GetLogger ();
            }
            // Any logger that is not an XMLLogWriterWrapper makes this cast throw
            // InvalidCastException.
            return ((XMLLogWriterWrapper)this.logger).LogWriter;
        }

        protected override void CreateAgent ()
        {
            // The created agent is kept in bl, which Dispose stops.
            this.bl = AgentFactory.CreateExportAgent (this.agentInfo, this, this);
        }
        #endregion common methods

        #region region IQueueEntryNotifier

        internal bool ProcessQueueEntry(QueueEntry queueEntry)
        {
            if (this.OnQueueEntryAvailable != null)
            {
                this.OnQueueEntryAvailable(this, new QueueEntryEventArgs(queueEntry));
                // OnBatchComplete is raised only when it has a subscriber of its own.
                if (this.OnBatchComplete != null)
                    this.OnBatchComplete(this, new EventArgs());
            }
            // State is read after the subscribers run, so a state they set decides both the stored
            // message and the result.
            if (queueEntry.State != QueueEntryState.State.ERROR.ToString())
            {
                this.message = queueEntry.Comments;
            }
            // True means the entry ended in ERROR, not that it succeeded.
            return queueEntry.State == QueueEntryState.State.ERROR.ToString();
        }

        internal QueueEntry AddQueueEntry(Purpose purpose)
        {
            // Guid.Empty stands for an entry with no clinical item.
            return this.AddQueueEntry(purpose, Guid.Empty);
        }

        internal QueueEntry AddQueueEntry(Purpose purpose, Guid clinicalId)
        {
            var queueEntries = new QueueEntryCollection(this.agentInfo);
            var queueEntry = queueEntries.New();
            // Every entry gets a fresh QueueID and starts as ENTERED, with its type taken from the
            // purpose name.
            queueEntry.QueueID = Guid.NewGuid();
            queueEntry.State = QueueEntryState.State.ENTERED.ToString();
            queueEntry.Type = purpose.ToString();
            queueEntry.PracticeID = this.GetPracticeId();
            queueEntry.EnterpriseID = this.agentInfo.Lookup.GetEnterpriseID(queueEntry.PracticeID);
            queueEntry.AgentName = this.agentInfo.Name;
            queueEntry.AgentType = this.agentInfo.Type;
            queueEntry.PersonID = this.personID;
            queueEntry.EncounterID = this.GetEncounterId();
            queueEntry.Parameters = this.parameters;
            queueEntry.CreatedBy = this.GetUserId();
            queueEntry.ModifiedBy = queueEntry.CreatedBy;
            queueEntry.ClinicalID = clinicalId;

            queueEntries.AddToCollection(queueEntry);
            // The commit inserts the entry at once, inside a client that is disposed afterwards,
            // so the returned entry is already stored.
            using (var dbClient = this.agentInfo.CreateDBClient())
            {
                queueEntries.Commit(dbClient);//insert them into the database with a commit
            }
            return queueEntry;
        }

	    private Guid GetEncounterId()
	    {
		    // Only exactly one encounter id counts; zero or, say, two encounter nodes both give
		    // Guid.Empty.
		    if (this.dom.GetNodes("/parameters/encounters/encounter/id").Count != 1)
		    {
			    return Guid.Empty;
		    }

		    return this.dom.GetNodeGuid("/parameters/encounters/encounter/id");
	    }

        private int GetUserId()
        {
            int userId;
            // A missing or non-numeric userID such as "abc" fails TryParse and falls back to the
            // Interface_User_Id agent option.
            if (Int32.TryParse(this.dom.GetNodeValue("/parameters/userID"), out userId))
            {
                return userId;
            }
            else
            {
                return this.agentInfo.Options[AgentOption.Interface_User_Id.ToString()].GetInt32();
            }
        }

        private string GetPracticeId()
        {
            var practiceId = this.dom.GetNodeValue("/parameters/practiceID");
            // A blank practiceID in the parameters falls back to the Practice_Id agent option.
            if (practiceId.IsNullOrEmpty())
            {
                practiceId = this.agentInfo.Options["Practice_Id"].ToString();
            }
            return practiceId;
        }
        #endregion

		#region Dispose
        public override void Dispose()
        {
            if (this.bl != null)
            {
                this.bl.Stop ();
            }
            if (this.agentInfo != null)
            {
                this.agentInfo.Dispose ();
            }
        }
        #endregion
    }
}
