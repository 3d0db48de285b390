/*
 * Writes one unhandled queue entry that records a reliable-messaging sequence for later
 * disposition-notification processing. AddQueueEntry builds agent details from the configured MDN
 * agent name and the database connection string, then derives the runtime agent info from the
 * agent type. It fills a new entry from the user context and the MDN parameters, and commits it
 * through a database client opened for that one commit.
 */
using System;
using System.Linq;
using GalraNo.Core.Logging;
using GalraNo.Data;
using GalraNo.Hie.Configuration.ConfigSections;
using GalraNo.Hie.Gateway.Contracts.Configuration.Xds;
using GalraNo.Hie.Gateway.Contracts.uddi.Organization._2007;
using XmlLogWriter = GalraNo.Core.Logging.XMLLogWriterWrapper;
using GalraNo.Core.Configuration;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.RosettaMgr;
using static GalraNo.Interfaces.RosettaMgr.ConfigManager;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.BusinessObjects;
using AgentBehaviorInfo = GalraNo.Interfaces.Common.AgentBehaviorInfo;
using Agent = GalraNo.Interfaces.RosettaMgr.Agent;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    public class MdnQueueEntryManager : IMdnQueueEntryManager
    {
        private readonly DbConfigSection dbConfig;


        public MdnQueueEntryManager(DbConfigSection dbConfig)
        {
            this.dbConfig = dbConfig;
        }

        #region IMdnQueueEntryManager Members

        /// <summary>
        /// terminateSequence defaults to true and is written into the parameters as lowercase text.
        /// </summary>
        public void AddQueueEntry(string externalSeqId,
                                  Contracts.Configuration.Xds.Mdn mdnConfig,
                                  ICoreLogger logger,
                                  UserContextBo userContextBo,
                                  string msgTo,
                                  Guid referralId,
                                  bool terminateSequence = true)
        {
            var databaseInfo = new DatabaseInfo(dbConfig.ConnectionString);
            var agentInformation = new AgentInformation(mdnConfig.MDNAgentName, "MDN Agent",
                                                        "DotNetImportAgent", "ItemPool.dll",
                                                        databaseInfo);
            var agent = new Agent(false, agentInformation);
            agent.AgentType = AgentManager.GetAgentType(agent.Information.AgentType);

            // The logger must be an XMLLogWriterWrapper, because its inner log writer is taken
            // through a cast that throws for any other logger type. The direction, DTL format and
            // processing type strings of the agent type are parsed into the matching enum values.
            var instanceInfo = new AgentInfo(mdnConfig.MDNAgentName,
                                             agent.Information.AgentType,
                                             agent.Options,
                                             agent.Information.Database.ConnectionString,
                                             ((XmlLogWriter)logger).LogWriter,
                                             agent.AgentType.Direction.EnumParse<AgentBehaviorInfo.DirectionEnum>(),
                                             agent.AgentType.DtlFormat.EnumParse<AgentBehaviorInfo.DTLFormatEnum>(),
                                             agent.AgentType.ProcessingType.EnumParse<AgentBehaviorInfo.ProcessingTypeEnum>()
                                             );

            var queueEntryCollection = new QueueEntryCollection(instanceInfo);
            var queueEntry = queueEntryCollection.New();

            queueEntry.QueueID = Guid.NewGuid();
            queueEntry.State = QueueEntryState.State.Unhandled.ToString();
            queueEntry.Type = Purpose.CommunityDocSetQuery.ToString();
            queueEntry.PracticeID = userContextBo.PracticeId;
            // The enterprise id is looked up from the practice id set just above, so PracticeID
            // has to be assigned first.
            queueEntry.EnterpriseID = instanceInfo.Lookup.GetEnterpriseID(queueEntry.PracticeID);
            queueEntry.AgentName = instanceInfo.Name;
            queueEntry.AgentType = instanceInfo.Type;
            queueEntry.PersonID = userContextBo.PersonId;
            // The four placeholders take the sequence id, the recipient, the referral id and the
            // flag; for example the default flag becomes
            // <terminateSequence>true</terminateSequence>.
            queueEntry.Parameters = "<parameters><mdn><seqId>{0}</seqId><msgTo>{1}</msgTo><referralId>{2}</referralId><terminateSequence>{3}</terminateSequence></mdn></parameters>".FormatStr(externalSeqId, msgTo, referralId, terminateSequence.ToString().ToLower());
            // UserId must be numeric text; int.Parse throws otherwise, and then no entry is
            // written.
            queueEntry.CreatedBy = int.Parse(userContextBo.UserId);
            queueEntry.ModifiedBy = queueEntry.CreatedBy;

            queueEntryCollection.AddToCollection(queueEntry);

            // Nothing reaches the database until Commit runs, and the client is disposed right
            // after it.
            using (DatabaseClient client = instanceInfo.CreateDBClient())
            {
                queueEntryCollection.Commit(client);
            }
        }

        #endregion
    }
}
