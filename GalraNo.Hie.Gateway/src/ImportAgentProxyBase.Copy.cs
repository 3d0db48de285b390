/*
 * Runs one import request through an agent and records the outcome as a queue entry. Process
 * stores the request in a field that AddQueueEntry, GetUserId, GetPracticeId and
 * OverrideAgentOptions all read. It commits an Initial entry, copies header values into the agent
 * options, then raises OnMessageParsed so subscribers act on the request. Exceptions from
 * subscribers mark the entry HoldingTank or Failure, and the final state and messages are
 * committed either way. Process returns true only for Success or HoldingTank, while ProcessMessage
 * hands raw text to the base receive handler and reports success by an empty message field.
 */
using GalraNo.Core;
using GalraNo.Core.Logging;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Hie.Audit;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.ExternalServiceTypes.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.ServiceContracts;
using GalraNo.Hie.Model;
using GalraNo.Hie.Xds.Core;
using GalraNo.Interfaces.BusinessLogicLayer;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.TransportLayer;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Hie.Gateway
{
    internal class ImportAgentProxyBase : AgentProxyBase, IImporter
    {
        /// <summary>
        /// Optional injected logger; when null, GetLogger falls back to the base writer.
        /// </summary>
        private readonly ICoreLogger logger;

        /// <summary>
        /// Request of the current Process call, read by the helper methods below; Process must
        /// assign it before calling any of them.
        /// </summary>
        private EZiREM iRem;

        /// <summary>
        /// New response object for each Process call, handed to OnMessageParsed subscribers with
        /// the request.
        /// </summary>
        private EZiREM iRemResponse;

        internal ImportAgentProxyBase(string connectionString, string agentName,
            ICoreLogger logger)
            : base(connectionString, Guid.Empty, null)
        {
            // Set before Init so that any GetLogger call made during initialization already sees
            // the injected logger.
            this.logger = logger;
            Init(agentName);
        }

        internal ImportAgentProxyBase(string connectionString, string agentName)
            : base(connectionString, Guid.Empty, null)
        {
            Init(agentName);
        }

        public event EventHandler<MessageParsedEventArgs> OnMessageParsed;

        protected override XMLLogWriter GetLogger()
        {
            // An injected logger must be an XMLLogWriterWrapper; any other ICoreLogger type makes
            // this cast throw InvalidCastException.
            return logger == null 
                ? base.GetLogger()
                : ((XMLLogWriterWrapper) logger).LogWriter;
        }

        protected override void CreateAgent()
        {
            bl = AgentFactory.CreateAgentBl(agentInfo, this);
        }

        internal bool Process(EZiREM iRem, string externalMsg = "",
            List<XdsPatient> inconsistentPatientInfo = null)
        {
            this.iRem = iRem;
            iRemResponse = new EZiREM(agentInfo);

            // Runs outside the try, so a failure while building or committing the Initial entry is
            // not caught here and reaches the caller.
            var queueEntry = AddQueueEntry();

            try
            {
                // AddQueueEntry has already run, so its user and practice lookups used the options
                // as they stood before these overrides.
                OverrideAgentOptions();

                // Add information on Inconsistent Patient Informaton in iRem, if any
                if ((inconsistentPatientInfo != null) && !inconsistentPatientInfo.IsNullOrEmpty())
                {
                    // Aggregate joins the patients' ToString values with "; ", e.g. patients A and
                    // B give "A; B"; the emptiness guard matters because Aggregate throws on an
                    // empty sequence.
                    iRem.QueryCreateNode(null, "/iREM/hie/import").SetNodeValue("incocnsistentPatientInfo",
                        "Demographic Information is not consistent between CDA documents containing in this Submission Set. " + "Inconsistent Patient Information: {0}".FormatStr(inconsistentPatientInfo.Select(p => p.ToString()).Aggregate((p1, p2) => p1 + "; " + p2)));
                }

                // Subscribers do the actual work, and anything they throw lands in the catches
                // below; with no subscribers the entry is still marked Success.
                FireMessageParsed(iRem, iRemResponse);

                queueEntry.State = QueueEntryState.State.Success.ToString();
                queueEntry.Comments = queueEntry.State;
            }
            catch (HoldingTankException e)
            {
                // Caught before the general handler, so a held message is logged as a warning and
                // counts as handled in ProcessQueueEntry.
                agentInfo.Warning(string.Format("HoldingTankException: {0} -- {1}",
                    e.Message, e.StackTrace));

                queueEntry.State = QueueEntryState.State.HoldingTank.ToString();
                queueEntry.Comments = string.Format("State is '{0}': ({1})",
                    queueEntry.State, e.Message);
                // Stored in the base message field, which ProcessMessage compares with the empty
                // string.
                message = e.Message;
            }
            catch (Exception e)
            {
                agentInfo.Error(string.Format("Error: {0} -- {1}",
                    e.Message, e.StackTrace));

                queueEntry.State = QueueEntryState.State.Failure.ToString();
                queueEntry.Comments = string.Format("State is '{0}': ({1})",
                    queueEntry.State, e.Message);
                message = e.Message;
            }
            finally
            {
                // Runs on every path through the try, so Success, HoldingTank and Failure outcomes
                // are all persisted.
                using (var dbClient = agentInfo.CreateDBClient())
                {
                    ImportAgentProxyBaseHelper.Populate(queueEntry, iRem);

                    if ((agentInfo.Options.OptionExists("Enable_Agent_Activity_Serialization"))
                        && (agentInfo.Options["Enable_Agent_Activity_Serialization"].GetBoolean()))
                    {
                        queueEntry.Activity = agentInfo.Activity.Serialize();
                    }

                    // Read again because the request may have changed since AddQueueEntry took its
                    // first snapshot, e.g. by the inconsistent-patient note added above.
                    queueEntry.InternalMsg = iRem.InnerXml;
                    // A null or empty externalMsg is stored as the empty string.
                    queueEntry.ExternalMsg = !string.IsNullOrEmpty(externalMsg) ? externalMsg : string.Empty;
                    // Commits through the collection that created the entry in AddQueueEntry.
                    queueEntry.ParentCollection.Commit(dbClient);
                }
            }

            return ProcessQueueEntry(queueEntry);
        }

        private void OverrideAgentOptions()
        {
            agentInfo.Options["Interface_User_Id"] =
                new NGValue(iRem.GetNodeValue("/iREM/header/user/id"));

            agentInfo.ExternalSystemID = iRem.GetNodeValue("/iREM/header/externalSystem/id");

            // With no active practice id in the request, GetPracticeId returns the current option
            // value, so the option is written back unchanged.
            agentInfo.Options["Practice_Id"] = new NGValue(GetPracticeId());
        }

        internal bool ProcessQueueEntry(QueueEntry queueEntry)
        {
            // True when State is Success or HoldingTank; Failure or Initial give false.
            return !((queueEntry.State != QueueEntryState.State.Success.ToString()) &&
                     (queueEntry.State != QueueEntryState.State.HoldingTank.ToString()));
        }
        
        internal QueueEntry AddQueueEntry()
        {
            // The entry starts in Initial state, is committed at once with its own database client
            // and is returned for Process to update.
            var queueEntryCollection = new QueueEntryCollection(agentInfo);
            var queueEntry = queueEntryCollection.New();
            queueEntry.State = QueueEntryState.State.Initial.ToString();
            queueEntry.Type = iRem.Purpose.ToString();
            queueEntry.PracticeID = GetPracticeId();
            queueEntry.EnterpriseID = agentInfo.Lookup.GetEnterpriseID(queueEntry.PracticeID);
            queueEntry.AgentName = agentInfo.Name;
            queueEntry.AgentType = agentInfo.Type;
            queueEntry.InternalMsg = iRem.InnerXml;
            queueEntry.CreatedBy = GetUserId();
            queueEntry.ModifiedBy = queueEntry.CreatedBy;

            queueEntryCollection.AddToCollection(queueEntry);

            using (var dbClient = agentInfo.CreateDBClient())
            {
                queueEntryCollection.Commit(dbClient);
            }
            return queueEntry;
        }

        private int GetUserId()
        {
            int userId;
            // A header user id that parses as an int wins, e.g. "42" gives 42; an empty or
            // non-numeric value such as "abc" falls back to the Interface_User_Id option.
            return int.TryParse(iRem.GetNodeValue("/iREM/header/user/id"), out userId)
                ? userId
                : agentInfo.Options[AgentOption.Interface_User_Id.ToString()].GetInt32();
        }

        private string GetPracticeId()
        {
            // Takes the id of the practice marked active='Y'; if it is missing or empty, the
            // Practice_Id option is used.
            var practiceId = iRem.GetNodeValue("/iREM/header/practices/practice[@active ='Y']/id");

            if (practiceId.IsNullOrEmpty())
            {
                practiceId = agentInfo.Options["Practice_Id"].ToString();
            }

            return practiceId;
        }

        public override void Dispose()
        {
            // Null checks let Dispose run even when the agent or agentInfo was never created; the
            // agent is stopped before agentInfo is disposed.
            if (bl != null)
            {
                bl.Stop();
            }

            if (agentInfo != null)
            {
                agentInfo.Dispose();
            }
        }

        internal bool ProcessMessage(string message, string extraInfo)
        {
            // Result is true only if the handler leaves the base message field empty.
            transportProvider_OnReceive(this, new ProviderEventArgs(message, extraInfo));
            return this.message == string.Empty;
        }

        protected void FireMessageParsed(EZiREM intMsg, EZiREM intRsp)
        {
            // Raised only when a handler is attached; handlers run synchronously on the calling
            // thread.
            if (OnMessageParsed != null)
            {
                agentInfo.Trace("ImportBase.FireMessageParsed() calling subscribers");
                OnMessageParsed(this, new MessageParsedEventArgs(intMsg, intRsp));
            }
        }
    }
}
