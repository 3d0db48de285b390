/*
 * Takes EDXL distribution messages from a transport provider and turns an alert into an iREM
 * workflow task for the providers it addresses. EDXLImport.transportProvider_OnReceive stores the
 * raw message as a queue entry, deserialises it in ProcessMessage and hands it to a lazily created
 * EDXLParser. The parser writes into the same iREM that the importer then validates, stores and
 * publishes through FireMessageParsed. Each outcome maps to a queue state reported through
 * SendResponse, and timing metrics are recorded on every path.
 */
using System;
using System.Collections.Generic;
using System.Text.RegularExpressions;
using GalraNo.Core;
using GalraNo.Core.ExceptionHandling;
using GalraNo.Core.Extensions;
using GalraNo.Core.Xml;
using GalraNo.Data;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.TransportLayer;
using QueueEntryState = GalraNo.Interfaces.Common.QueueEntryState.State;

namespace GalraNo.Hie.Gateway.T63Services
{
    public class EDXLImport : ImportBase
    {
        /// <summary>
        /// Created on first use through the EDXLParser property and reused for later messages of
        /// this importer.
        /// </summary>
        EDXLParser edXLParser;

        public EDXLImport(AgentInfo agentInfo, ITransportProvider transportProvider) : base(agentInfo, transportProvider)
        {
        }

        protected override void transportProvider_OnReceive(object sender, ProviderEventArgs e)
        {
            agentInfo.Trace("Incoming message is:\n" + e.message);
            // The base handler runs before any queue entry is created here.
            base.transportProvider_OnReceive(sender, e);

            //create the incoming message
            QueueEntryCollection entries = new QueueEntryCollection(agentInfo);
            QueueEntry entry = null;

            //create the outgoing message
            var intRsp = new EZiREM(agentInfo);
            // Stays Completed unless a catch block below changes it.
            QueueEntryState state = QueueEntryState.Completed;

            var startTime = DateTime.Now;

            // Stays empty on success, so a successful message is acknowledged with an empty
            // string.
            string responseStatus = string.Empty;

            try
            {
                // The raw message is committed before parsing, so even a message that later fails
                // leaves a queue record.
                entry = entries.New();
                entry.AgentName = agentInfo.Name;
                entry.AgentType = agentInfo.Type;
                entry.ExternalMsg = e.message;
                // The Interface_User_Id option is used as both creator and modifier of the entry.
                entry.CreatedBy = agentInfo.Options[AgentOption.Interface_User_Id.ToString()].GetInt32();
                entry.ModifiedBy = agentInfo.Options[AgentOption.Interface_User_Id.ToString()].GetInt32();
                entries.AddToCollection(entry);
                using (var db = agentInfo.CreateDBClient())
                {
                    entries.Commit(db);
                }


                switch (agentInfo.Type)
                {
                    // Only this exact agent type is processed; any other type ends in an
                    // AckErrorException and the Error state.
                    case "Task Import EDXL Web Service":
                        ProcessMessage(e.message);
                        break;
                    default:
                        throw new AckErrorException("Agent type (" + agentInfo.Type.ToString() + ") is not supported by this interface");
                }

                agentInfo.Trace("iREM to be validated is :\n" + iREM.InnerXml);
                // Validation runs before InternalMsg is saved, so an invalid iREM is never
                // committed as the entry's internal message.
                iREM.Validate();
                entry.InternalMsg = iREM.InnerXml;
                using (var db = agentInfo.CreateDBClient())
                {
                    entries.Commit(db);
                }

                FireMessageParsed(iREM, intRsp);

                // Set again after the event so the entry holds the iREM as it stands once the
                // event has been raised.
                entry.InternalMsg = iREM.InnerXml;
                state = QueueEntryState.Completed;

                SendResponse(entry, intRsp, state, responseStatus);
                agentInfo.Trace("Message Processed Successfully!");
            }
            catch (HoldingTankException ex)
            {
                agentInfo.Warning("HoldingTankException: " + ex.Message);
                // A holding-tank case is reported as HeldInQueue with the exception text as
                // status, and the agent's holding-tank count goes up.
                state = QueueEntryState.HeldInQueue;
                responseStatus = ex.Message;
                SendResponse(entry, intRsp, state, responseStatus);
                agentInfo.IncrementHoldingTankCount();
            }
            catch (AckErrorException ex)
            {
                agentInfo.Error("AckErrorException detected: " + ex.Message);
                // AckErrorException covers rejections such as an unsupported agent type, which are
                // reported with the Error state.
                state = QueueEntryState.Error;
                responseStatus = ex.Message;
                ExceptionHandler.HandleException(ex, agentInfo.Name);
                SendResponse(entry, intRsp, state, responseStatus);
            }
            catch (Exception ex)
            {
                agentInfo.Error("System.Exception detected: " + ex.Message);
                responseStatus = ex.Message;
                state = QueueEntryState.Exception;

                // For unexpected exceptions the response and queue status update are sent only
                // when Skip_Message_On_Unhandled_Error is set.
                if (agentInfo.Options[AgentOption.Skip_Message_On_Unhandled_Error.ToString()].GetBoolean())
                    SendResponse(entry, intRsp, state, ex.Message);

                ExceptionHandler.HandleException(ex, agentInfo.Name);
            }

            // Per-message agent state is cleared on every path, since none of the catch blocks
            // rethrow.
            agentInfo.ActivePerson = null;
            agentInfo.MasterFileList = null;
            agentInfo.PatAptHistCollection = null;

            // DTLTime counts ticks, the elapsed time less business-logic time: 50,000,000 elapsed
            // ticks with BusinessLogicTime 20,000,000 gives 30,000,000.
            agentInfo.AgentMetrics.DTLTime = DateTime.Now.Ticks - startTime.Ticks - agentInfo.AgentMetrics.BusinessLogicTime;
            agentInfo.AgentMetrics.MessageWorkTime = DateTime.Now - startTime;

            //Publish the statistics
            SetInstrumentation(state);
        }

        void ProcessMessage(string serializedMessage)
        {
            // A deserialisation failure lands in the general Exception catch of the receive
            // handler.
            var alertObject = serializedMessage.Deserialize<t63RequestEDXLDistribution>();
                EDXLParser.Parse(iREM, alertObject);
        }

        private void SendResponse(QueueEntry entry, EZiREM intRsp, QueueEntryState state, string responseMessage)
        {
            try
            {
                // An acknowledgement goes over the transport only when the provider supports acks,
                // but the queue status is updated in both cases.
                if (transportProvider.SupportsAck)
                {
                    //Send the sender back an accusation of message reception
                    transportProvider.Send(responseMessage);
                }
                UpdateMessageQueueStatus(entry, state, responseMessage);
            }
            catch (Exception ex)
            {
                agentInfo.Error(ex.Message);
                ExceptionHandler.HandleException(ex, agentInfo.Name);
            }
        }

        EDXLParser EDXLParser
        {
            get
            {
                if (edXLParser == null)
                    edXLParser = new EDXLParser(agentInfo);
                return edXLParser;
            }
        }
    }

    /// <summary>
    /// Fills an iREM from the first content object of a deserialised EDXL distribution and turns
    /// its first alert into a high-priority workflow task.
    /// </summary>
    class EDXLParser : DTLBase
    {
        t63RequestEDXLDistribution alert;

        internal EDXLParser(AgentInfo agentInfo) : base(agentInfo) { }

        internal void Parse(EZiREM iREM, t63RequestEDXLDistribution alertObject)
        {
            this.iREM = iREM;
            this.alert = alertObject;
            // The purpose and the practice node are written before any early return, so an alert
            // with no usable content still leaves an iREM with a header but no workflow.
            iREM.SetNodeValue("header/purpose", Purpose.Medication_Result.ToString());

            //create the header/practices/practice node
            var practiceNode = iREM.QueryCreateNode(null, "/iREM/header/practices/practice[@active ='Y']");
            practiceNode.SetNodeValue("id", agentInfo.Options[AgentOption.Practice_Id.ToString()].GetString());
            practiceNode.SetAttribute("active", "Y");

            if (alertObject.contentObject.Length == 0)
            {
                agentInfo.Info("No alert found in the EDXLDistribution object");
                return;
            }

            // Only the first content object is used, and its Item is cast with as.
            var contentObject = alertObject.contentObject[0].Item as xmlContentType;

            // The checks short-circuit in nesting order, so each deeper array is inspected only if
            // the outer one has entries; only the first of each is used.
            if (contentObject.embeddedXMLContent.Length == 0 ||
                contentObject.embeddedXMLContent[0].alert.Length == 0 ||
                contentObject.embeddedXMLContent[0].alert[0].info.Length == 0)
            {
                agentInfo.Info("No content found in the alert object");
                return;
            }

            var alert = contentObject.embeddedXMLContent[0].alert[0];

            var providerIds = GetProviderIdsToNotify(alert);

            // Without at least one known provider no workflow node is written.
            if (providerIds.Count == 0)
            {
                agentInfo.Trace("The alert message did not contain any provider National Provider Ids known to this system.");
                return;
            }

            // The pattern drops runs of newline, tab, CR or FF characters and any doubled non-word
            // character: "Recall!!\n notice" becomes "Recall notice", and "a  b" (two spaces)
            // becomes "ab".
            var todoDescription = Regex.Replace(alert.info[0].description, "[\\n\\t\\r\\f]+|(\\W)\\1", string.Empty);
            var todoHeadline = Regex.Replace(alert.info[0].headline, "[\\n\\t\\r\\f]+|(\\W)\\1", string.Empty);

            var workflowNode = iREM.QueryCreateNode(null, "/iREM/workflow");
            workflowNode.SetNodeValue("taskSubject", todoHeadline);
            workflowNode.SetNodeValue("taskDescription", todoDescription);
            workflowNode.SetNodeValue("taskDueDate", alert.sent.ToString());
            // The category comes from the GalraNo_Workflow_Todo_Category option, and the priority
            // is always High.
            workflowNode.SetNodeValue("taskCategory", agentInfo.Options["GalraNo_Workflow_Todo_Category"].GetString());
            workflowNode.SetNodeValue("taskPriority", "High");
            CreateProviderIdsNodeList(workflowNode, providerIds);
        }

        /// <summary>
        /// Writes one providers element with a provider/id child for each Guid, in list order and
        /// keeping any duplicates.
        /// </summary>
        private void CreateProviderIdsNodeList(EZNode workflowNode, List<Guid> providerIds)
        {
            EZNode providersListNode;
            providersListNode = workflowNode.AddChild("providers");

            foreach (var id in providerIds)
            {
                var providerNode = providersListNode.AddChild("provider");
                providerNode.AddChild("id", id.ToString());
            }
        }

       /// <summary>
       /// Addresses are cleaned with the same pattern and split on '~'; the trimmed text before the
       /// first '^' is taken as an NPI, so "1234567890^Smith~ 987^Jones" gives the NPIs 1234567890
       /// and 987.
       /// </summary>
       public List<Guid> GetProviderIdsToNotify(alert alert)
        {
            var providerIds = new List<Guid>();
           
            var addressesString = Regex.Replace(alert.addresses, "[\\n\\t\\r\\f]+|(\\W)\\1", string.Empty);
            string[] addresses = addressesString.Split('~');

            foreach (var address in addresses)
            {
                // An address without '^' (including an empty entry) is skipped.
                int caretIndex = address.Trim().IndexOf('^');
                if (caretIndex < 0)
                    continue;
                string providerNpi = address.Trim().Substring(0, caretIndex);
                // An NPI that resolves to Guid.Empty is logged and skipped; a repeated NPI that
                // does resolve adds its Guid again.
                var providerId = Lookup.GetProviderGuidFromNpi(agentInfo, providerNpi);
                if (providerId == Guid.Empty)
                {
                    agentInfo.Trace(string.Format("The matching provider was not found for the NPI '{0}' specified by the EDXL alert message address.", providerNpi));
                    continue;
                }
                providerIds.Add(providerId);
            }
            return providerIds;
        }
    }
}
