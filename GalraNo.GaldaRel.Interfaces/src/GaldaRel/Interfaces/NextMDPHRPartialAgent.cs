/*
 * Exports partial CCD documents for a given set of practices by draining interface-queue entries
 * through a business logic layer and copying each generated document into intrf_documents.
 * RunAgent first builds a per-practice lookup from the practiceData rows. It then loads queue
 * entries through QueueEntryCollection1 and creates the business logic layer by reflection. Each
 * entry is checked against the lookup and against an exportability stored procedure, then
 * processed and recorded as a result row. QueueEntryCollection1 picks which queue rows are loaded,
 * and it reads the per-cycle record limit that RunAgent must set on the shared AgentInfo options
 * before constructing it.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Text;
using System.Diagnostics;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.Configuration;
using System.Reflection;

using GalraNo.Data;
using static GalraNo.Data.DBCommand;

using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;

namespace GalraNo.GaldaRel.Interfaces
{
    /// <summary>
    /// NextMDPHRPartialAgent generates partial CCDs (called troikas) for GaldaRelWeb practices(with PHR or Portal module or both)
    /// </summary>
    class NextMDPHRPartialAgent : NextMDPHRAgent
    {
		/// <summary>
		/// Per-practice settings stored in RunAgent's lookup under the key built by GetKey;
		/// externalSysId is later written into the External_System_Name option for every queue
		/// entry of that practice.
		/// </summary>
		struct PractSettings 
		{
			public string enterprId;
			public string practId;
			public string externalSysId;
			public string NXPractId; //derived from practice data
			/// <summary>
			/// NXPrtacticeId is optional, so callers that pass only three arguments leave NXPractId
			/// null.
			/// </summary>
			public PractSettings(string enterpriseId, string practiceId, string externalSystemId, string NXPrtacticeId = null) 
			{
				enterprId = enterpriseId;
				practId = practiceId;
				externalSysId = externalSystemId;
				NXPractId = NXPrtacticeId;
			}
		};
        
        /// <summary>
        /// Column positions inside each practiceData row: index 0 holds the enterprise id and index
        /// 1 the practice id.
        /// </summary>
        protected const int EnterpriceArrInd = 0;
        protected const int PracticeArrInd = 1;
        
        #region ** constructor
        /// <summary>
        /// Initializes a new instance of the <see cref="NextMDPHRPartialAgent"/> class.
        /// </summary>
        /// <param name="dsnName">DSN Name.</param>
        /// <param name="userName">User Name.</param>
        /// <param name="password">Password.</param>
        /// <param name="logDirectory">Log Directory.</param>
        /// <param name="logname">Logname.</param>
        public NextMDPHRPartialAgent(
            string dsnName,
            string userName,
            string password,
            string logDirectory,
            string logname)
            : base(dsnName,userName,password, logDirectory, logname) { }
        #endregion

        #region ** protected methods
        /// <summary>
        /// SetupAgent
        /// </summary>
        /// <param name="agentName"></param>
        /// <param name="dsnName"></param>
        /// <param name="userName"></param>
        /// <param name="password"></param>
        /// <param name="logwriter"></param>
        protected override void SetupAgent(
            string agentName,
            string dsnName,
            string userName, string password,
            LogWriter logwriter)
        {
            // These two type names are stored here and later passed to AgentFactory.CreateAgent in
            // RunAgent to build the business logic layer.
            dtl = "GalraNo.Interfaces.DTL.CDAExport";
			bll = "GalraNo.Interfaces.BusinessLogicLayer.LockedEncounterExport";

            // The AgentInfo is configured as an asynchronous export with file-format output, and
            // it is the same object whose Options RunAgent keeps overwriting for each entry.
            m_ImportAgent = new AgentInfo(
                agentName,
                "Partial CCD Export Webservice",
                agentOptions,
                dsnName,
                userName,
                password,
                m_TxtLogger,
                AgentBehaviorInfo.DirectionEnum.EXP,
                AgentBehaviorInfo.DTLFormatEnum.FILE,
                AgentBehaviorInfo.ProcessingTypeEnum.ASYNC);

            m_ImportAgent.Options["Database_Query_Timeout"] = new NGValue("15"); 
        }
        
        /// <summary>
        /// RunAgent - created partial CCDs.
        /// </summary>
        /// <param name="practiceData"></param>
        /// <param name="recordsLimit"></param>
        /// <param name="documents"></param>
        public override void RunAgent(string[][] practiceData, long recordsLimit, out string[][] documents)
        {
            // Only entries whose enterprise/practice key appears in this lookup are exported; for
            // any other key the entry is finalized with a comment and is never processed.
            Dictionary<string, PractSettings> practSettings = new Dictionary<string, PractSettings>();            

            foreach (var practice in practiceData)
            {
                string key = GetKey(practice[EnterpriceArrInd], practice[PracticeArrInd]);
                string externalSystemName = GetExternalSystemName(practice[PracticeArrInd]);

                // When the same enterprise/practice pair appears more than once, only the first
                // row's settings are kept; a later duplicate is ignored rather than replacing it.
                if (practSettings.ContainsKey(key) == false)
                {
                    // An empty or null external system name falls back to the literal "Orchard".
                    practSettings.Add(key, new PractSettings(
                        practice[EnterpriceArrInd],
                        practice[PracticeArrInd], 
                        string.IsNullOrEmpty(externalSystemName) ? "Orchard" : externalSystemName));
                }
            }

            List<string[]> docs = new List<string[]>();

            m_ImportAgent.Options["Database_Query_Timeout"] = new NGValue("15");

            // This must be set before QueueEntryCollection1 is constructed, because GetQueueIds
            // reads it to build the TOP clause; for example, a recordsLimit of 50 yields SELECT
            // TOP 50.
            m_ImportAgent.Options["Max_Export_Records_Per_Cycle"] = new NGValue(recordsLimit.ToString());
            m_ImportAgent.Options["Generate_Longitudinal_CCD"] = new NGValue("FALSE");
            m_ImportAgent.Options["Include_Encounter_Clinical_Context"] = new NGValue("FALSE");

            QueueEntryCollection queueEntryCollection = null;
            try
            {
                // If loading fails, the exception is only logged, the collection stays null, and
                // the check below ends the run with documents set to null.
                queueEntryCollection = new QueueEntryCollection1(this.AgentInfo, "GaldaRel PHR Import", true);
            }
            catch (Exception ex)
            {
                ExceptionHandler.HandleException(ex, m_TxtLogger.logName, "Failed loading entries from the intrf_queue table");
            }

            if (queueEntryCollection == null || queueEntryCollection.Count == 0)
            {
                Logger.Info(m_TxtLogger, "No items for export were returned by QueueEntryCollection.");
                // An empty queue produces null rather than an empty array, so callers must handle
                // both null and zero-length results.
                documents = null;
                return;
            }

            // The business logic layer factory is non-public, so it is found by reflection through
            // its exact five-parameter signature (string, string, IQueueEntryNotifier,
            // ITransportProvider, AgentInfo); this agent supplies both the notifier and the
            // transport provider.
            Type internalType = typeof(AgentFactory);
            string methodName = "CreateAgent";

            // Define binding flags
            BindingFlags bindingAttributes = BindingFlags.NonPublic | BindingFlags.Static;

            // Getting method info
            MethodInfo methodInfo = internalType.GetMethod(methodName, bindingAttributes,
                null, new Type[] { typeof(string), typeof(string), typeof(IQueueEntryNotifier), typeof(ITransportProvider), typeof(AgentInfo) } , 
                null);

            // The bll and dtl names set in SetupAgent go in as the first two arguments, and
            // m_ImportAgent goes in last.
            IBusinessLogicLayer businessLogicLayer = (IBusinessLogicLayer)methodInfo.Invoke(
                null,
                new object[] {bll, dtl, this , this, m_ImportAgent });
            // The layer is started before any entry is processed and stopped only after the loop,
            // before the collection is committed.
            businessLogicLayer.Start();

            // Entries are visited from the last index down to zero.
            for (int i = queueEntryCollection.Count - 1; i >= 0; i--)
            {
                QueueEntry queueEntry = queueEntryCollection[i];

				bool skipQueueEntry = false;
				string key = string.Empty;
				
				using (DatabaseClient db = this.AgentInfo.CreateDBClient())
				{
					try
					{
						// Both this key and the lookup keys come from GetKey, so they match even
						// when the entry's ids carry surrounding spaces.
						key = GetKey(queueEntry.EnterpriseID, queueEntry.PracticeID);
						if (practSettings.ContainsKey(key))
						{
							m_ImportAgent.Options["External_System_Name"] = new NGValue(practSettings[key].externalSysId);
						}
						else
						{
							skipQueueEntry = true;
                            queueEntry.State = QueueEntryState.State.FINAL.ToString();
                            queueEntry.Comments = "This practice does not belong to Patient Portal";
                            // The continue leaves the using block, which disposes db, and it also
                            // skips setting the Enterprise_Id and Practice_Id options for this
                            // entry.
                            continue;
						}

						if (!skipQueueEntry)
						{
							// Both output parameters are read back after the stored procedure call
							// to decide exportability and to supply a reason.
							SmartParam po_is_exportable = new SmartParam("po_is_exportable", DBCommand.DbDataTypes.VAR, ParameterDirection.Output);
							SmartParam po_msg = new SmartParam("po_msg", DBCommand.DbDataTypes.VAR, ParameterDirection.Output);

							db.ExecuteStoredProcedure("ngweb_check_encounter_exportable",
								new SmartParam("pi_enc_id", queueEntry.EncounterID.ToString()), po_is_exportable, po_msg);


							// The flag is trimmed and upper-cased before comparison, so " y "
							// counts as exportable, while any other value finalizes the entry.
							if (((NGValue)po_is_exportable.Value).GetString().Trim().ToUpper() != "Y")
							{
                                queueEntry.State = QueueEntryState.State.FINAL.ToString();

								// The procedure's message becomes the entry comment only when it
								// is non-empty; otherwise any earlier comment is left as it is.
								if (!((NGValue)po_msg.Value).IsNullOrEmpty)
                                {
                                    queueEntry.Comments = ((NGValue)po_msg.Value).GetString();
                                }

                                continue;
							}
						}
						else
						{
							skipQueueEntry = true;
                            queueEntry.State = QueueEntryState.State.FINAL.ToString();
                            queueEntry.Comments = "Portal or PHR is not enabled for the practice";
						}
					}
					catch (Exception ex)
					{
						// An error during the exportability check is logged and the entry is
						// skipped for this cycle.
						skipQueueEntry = true;
						ExceptionHandler.HandleException(ex, m_TxtLogger.logName);
					}
				}

				// These options are overwritten on the shared AgentInfo for every entry, along
				// with External_System_Name above, so they must be in place before
				// ProcessQueueEntry runs.
				m_ImportAgent.Options["Enterprise_Id"] = new NGValue(queueEntry.EnterpriseID);
				m_ImportAgent.Options["Practice_Id"] = new NGValue(queueEntry.PracticeID); 

				if (!skipQueueEntry)
				{

					try
					{
						// Parameters is reset before each entry so that values from the previous
						// entry are not carried into this one.
						Parameters = String.Empty;

						if (ProcessQueueEntry(queueEntry))
						{
							// Each result row has the form [queue id, status, practice id, person
							// id, Message, encounter id]; the status starts as "FAILURE".
							string[] keys =
                            {
                                queueEntry.QueueID.ToString(), "FAILURE", queueEntry.PracticeID,
                                queueEntry.PersonID.ToString(), Message, queueEntry.EncounterID.ToString()
                            };

                            // The array is added to docs before the insert, and arrays are
                            // reference types, so setting keys[1] later also updates the row
                            // already held in docs.
                            docs.Add(keys);

							using (DatabaseClient dbClient = this.AgentInfo.CreateDBClient())
							{
								// Each exported document gets a fresh GUID, which is used as its
								// doc_id in intrf_documents.
								Guid docId = Guid.NewGuid();
								string docIdStr = docId.ToString();

								string practId = practSettings[key].NXPractId;
								string unitId = string.Empty;

                                // The SELECT copies this queue entry's document from
                                // secure_documents, matched by queue_id, and also filters on
                                // enterprise, practice and encounter. The LEFT JOIN to person_hd
                                // means a missing person row still inserts, just with a null
                                // enterprise_id. New rows are marked processed_ind 'N' and
                                // exp_in_progress 'N'.
                                string qryStr = @"INSERT INTO intrf_documents
                                                            (doc_id, practice_id, document, create_timestamp, create_user, create_prog, mod_timestamp, mod_user, mod_prog, processed_ind, doc_owner, enterprise_id, exp_in_progress, recipient_enterprise_id) 
                                                            SELECT @DocId AS doc_id, IQ.practice_id, SD.document AS document, getdate(), @CreateUser, @CreateProg, getdate(), @CreateUser, @CreateProg, 'N', 'LC', 
                                                            PERS.enterprise_id, 'N', @RecepEnterpriseId
                                                            FROM intrf_queue IQ JOIN secure_documents SD ON SD.queue_id = IQ.queue_id 
                                                            LEFT OUTER JOIN person_hd PERS 
                                                            ON IQ.ent_id = PERS.enterprise_id 
                                                            AND IQ.practice_id = PERS.practice_id 
                                                            AND IQ.pers_id = PERS.person_id
                                                            WHERE IQ.queue_id = @QueueUniqueId
                                                            AND IQ.ent_id = @EntId AND IQ.practice_id = @PractId AND IQ.enc_id = @EncId";
								CommandSql sqlQry = new CommandSql(qryStr);
								sqlQry.ParameterCollection.Add(new ParameterSql("@DocId", docIdStr, DbDataTypes.CHAR));
								sqlQry.ParameterCollection.Add(new ParameterSql("@CreateUser", m_ImportAgent.UserID, DbDataTypes.VAR));
								sqlQry.ParameterCollection.Add(new ParameterSql("@CreateProg", GaldaRelConstants.PHR, DbDataTypes.VAR));
                                sqlQry.ParameterCollection.Add(new ParameterSql("@RecepEnterpriseId", queueEntry.RecepEnterpriceId, DbDataTypes.VAR));
								sqlQry.ParameterCollection.Add(new ParameterSql("@UnitID", unitId, DbDataTypes.CHAR));
								sqlQry.ParameterCollection.Add(new ParameterSql("@QueueUniqueId", queueEntry.QueueID.ToString(), DbDataTypes.CHAR));
								sqlQry.ParameterCollection.Add(new ParameterSql("@EntId", queueEntry.EnterpriseID, DbDataTypes.CHAR));
								sqlQry.ParameterCollection.Add(new ParameterSql("@PractId", queueEntry.PracticeID, DbDataTypes.CHAR));
								sqlQry.ParameterCollection.Add(new ParameterSql("@EncId", queueEntry.EncounterID.ToString(), DbDataTypes.CHAR));

								// The affected-row count is zero when no secure_documents row
								// exists for the queue entry, and in that case the result row
								// keeps the status "FAILURE".
								int exportedCount = dbClient.ExecuteNonQuery(sqlQry);
								if (exportedCount > 0)
								{
									keys[1] = "SUCCESS";
								}
							}
						}
						else
						{
                            // When ProcessQueueEntry returns false, the row records Message both
                            // in the output and as the entry's comment.
                            string[] keys =
                            {
                                queueEntry.QueueID.ToString(), "FAILURE", queueEntry.PracticeID,
                                queueEntry.PersonID.ToString(), Message, queueEntry.EncounterID.ToString()
                            };

                            docs.Add(keys);

							queueEntry.Comments = Message;
						}
					}
					catch (Exception ex)
					{
                        ExceptionHandler.HandleException(ex, m_TxtLogger.logName);
					}
				}
            }

            // Stop is reached only if nothing in the loop throws past its handlers, because each
            // handler inside the loop catches its own exceptions.
            businessLogicLayer.Stop();

            using (var dbClient = this.AgentInfo.CreateDBClient())
            {
                try
                {
                    // Commit is called once, after all entries have been visited, with the FINAL
                    // states and comments that were assigned during the loop; a failure here is
                    // only logged.
                    queueEntryCollection.Commit(dbClient);
                }
                catch (Exception ex)
                {
                    ExceptionHandler.HandleException(ex, m_TxtLogger.logName);
                }
            }
            // The result can be an empty array when every entry was skipped or finalized.
            documents = docs.ToArray();
        }

		private string GetKey(string enterpriseId, string practiceId)
		{
			// Both parts are trimmed and joined with an underscore, so "E1 " and " P1" give
			// "E1_P1"; a null id throws a NullReferenceException.
			return enterpriseId.Trim() + "_" + practiceId.Trim();
		}
        #endregion
    }

    /// <summary>
    /// QueueEntryCollection.
    /// </summary>
    internal class QueueEntryCollection1 : QueueEntryCollection 
    {
		/// <summary>
		/// Selects all new troikas for export by NextMDPHRPartialAgent.
		/// </summary>
		private const string intrfQueueSelectQuery = 
			@" 
     ( agent_name = @agentNameFirstInstance 
         AND iq.state = 'NEW' ) 
         OR ( agent_name = @agentNameSecondInstance 
             AND iq.state = 'LOCKENCPENDING' 
                     AND EXISTS 
                     (     SELECT 1 
                           FROM patient_encounter pe 
                                 JOIN practice p 
                                        ON pe.practice_id = p.practice_id 
                                 JOIN enterprise_prefs ep 
                                        ON pe.enterprise_id = ep.enterprise_id
                           WHERE iq.enc_id = pe.enc_id                                  
                           AND    
                           (
                                 pe.lock_ind = 'Y' 
                                 OR 
                                 (Datediff(mi, pe.lock_timestamp, Getdate()) / 60 ) >= 
                       CASE 
                         WHEN 
                           p.lock_interval IS NOT NULL THEN p.lock_interval 
                         WHEN 
                           p.lock_interval IS NULL 
                           AND ep.lock_interval IS NOT NULL THEN ep.lock_interval 
                         WHEN 
                           p.lock_interval IS NULL 
                           AND ep.lock_interval IS NULL 
                           AND ( SELECT lock_interval FROM sys_info ) IS NOT NULL THEN ( SELECT lock_interval FROM sys_info )
                         ELSE -1 
                       END 
                           )
                    ) 
             ) 
)
ORDER  BY iq.create_timestamp"; //this must be the last in the query
        #region ** constructor

        /// <summary>
        /// Initializes a new instance of the <see cref="QueueEntryCollection"/> class.
        /// </summary>
        /// <param name="agentInfo">AgentInfo.</param>
        /// <param name="agentName">Agent name.</param>
        /// <param name="useAgentTypeFilter">Filter by agent type.</param>
        public QueueEntryCollection1(AgentInfo agentInfo, string agentName, bool useAgentTypeFilter)
            : base(agentInfo)
        {
            // The base constructor runs first, and this constructor then fills the collection in
            // two queries: one to select the ids, and one to load the full rows.
            agentInfo.Trace("QueueEntryCollection1 constructed");

            using (DatabaseClient db = agentInfo.CreateDBClient())
            {
                // Get instance of SmartDataTable of queue entries instead of raw datatable.
                string queueIds = GetQueueIds(agentName, db, useAgentTypeFilter);
                // An empty id string means no rows matched, which keeps the query from ever being
                // built with an empty IN () list.
                if (!string.IsNullOrWhiteSpace(queueIds))
                {
                    // The id list from GetQueueIds is already quoted and comma-separated, so it is
                    // placed directly inside the IN clause.
                    using (SmartDataTable queueDT = new SmartDataTable(String.Format("SELECT * FROM intrf_queue WHERE queue_id IN ({0})", queueIds), db))
                    {
                        // Get private field info
                        Type baseClass = typeof(QueueEntryCollection);

                        BindingFlags flags = BindingFlags.NonPublic | BindingFlags.Instance | BindingFlags.Static | BindingFlags.Public;
                        // The base class's private queueDT field is located by reflection and set
                        // to this table, so that the base class refers to the same rows that are
                        // wrapped as entries below.
                        FieldInfo fieldInfo = baseClass.GetField("queueDT", flags);

                        // *** Now you can change the value of a private field in a base class ***
                        fieldInfo.SetValue(this, queueDT);

                        // Each row becomes a QueueEntry that is bound to this collection and to
                        // agentInfo.
                        for (int i = 0, count = queueDT.Count; i < count; i++)
                        {
                            var dataRow = queueDT[i];

                            // Create a new instance of QueueEntry class.
                            QueueEntry queueEntry = new QueueEntry(agentInfo, this, dataRow);

                            // Add it to the collection.
                            this.Add(queueEntry);
                        }
                    }
                }
            }
        }

        #endregion

        #region ** private methods
        /// <summary>
        /// GetQueueIds from the interface queue to use in queue entries
        /// </summary>
        /// <param name="agentName"></param>
        /// <param name="db"></param>
        /// <param name="useAgentTypeFilter"></param>
        /// <returns></returns>
        private string GetQueueIds(string agentName, DatabaseClient db, bool useAgentTypeFilter)
        {
            // A value of zero or less means no TOP clause, so every matching row is selected.
            int maxCount = ((NGValue)base.agentInfo.Options["Max_Export_Records_Per_Cycle"]).GetInt32();
            StringBuilder bldr = new StringBuilder();
            StringBuilder sbIds = new StringBuilder();

            //set parameters
            List<SmartParam> paramsList = new List<SmartParam>();
            // The same agent name is bound twice because the selection text uses one parameter for
            // its NEW branch and another for its LOCKENCPENDING branch.
            paramsList.Add(new SmartParam("@agentNameFirstInstance", agentName));
			paramsList.Add(new SmartParam("@agentNameSecondInstance", agentName));

            if (maxCount > 0)
            {
                bldr.Append("SELECT TOP " + maxCount);
            }
            else
            {
                bldr.Append("SELECT ");
            }
            
            bldr.Append(" iq.queue_id " +
                    "FROM intrf_queue iq WHERE ");

            // With the filter on, the text grows to "... WHERE agent_type = @agentType AND ("
            // followed by the selection text.
            if (useAgentTypeFilter)
            {
                bldr.Append(" agent_type = @agentType AND ");
                //set parameter
                paramsList.Add(new SmartParam("@agentType", base.agentInfo.Type));
            }

            if (base.agentInfo.Type == "MDN Agent")
            {
                // Ack_Time_Out is given in minutes and defaults to 45 when its value is null, so
                // the default becomes 45 × 60 = 2700 seconds; only entries older than that are
                // selected.
                int timeOut =
                    int.Parse(
                        (((NGValue)base.agentInfo.Options["Ack_Time_Out"]).Value ?? 45).ToString()
                        ) * 60;
                bldr.Append(" DATEDIFF ( ss , create_timestamp , getdate() ) >  @timeOut AND ");
                //set parameter
                paramsList.Add(new SmartParam("@timeOut", timeOut));
            }

            // This opening parenthesis is closed by the final ")" inside intrfQueueSelectQuery,
            // right before its ORDER BY. In the LOCKENCPENDING branch, hours are computed with
            // integer division: an encounter locked 150 minutes ago counts as 2 hours. That value
            // is compared against the lock interval taken from the practice, then the enterprise,
            // then sys_info, or else -1.
            bldr.Append(" (" + intrfQueueSelectQuery);

            using (SmartDataTable queueEntriesIdsDT = new SmartDataTable(bldr.ToString(), db, paramsList.ToArray()))
            {
                int rowCount = queueEntriesIdsDT.Count;
                if (rowCount == 0)
                {
                    return string.Empty;
                }

                for (int i = 0; i < rowCount; i++)
                {
                    // Each id is wrapped in single quotes and followed by a comma except the last,
                    // so two rows give "'id1','id2'".
                    string id = string.Format("'{0}'", queueEntriesIdsDT[i]["queue_id"].GetSysGuidSafe());
                    if (i < rowCount - 1)
                    {
                        id += ",";
                    }
                    sbIds.Append(id);
                }
            }

            return sbIds.ToString();
        }

        #endregion
    }
}
