/*
 * Runs an HL7 import agent end to end against mocked transport, parser, responder and charge
 * tracer. The abstract context fills the agent options, deletes this agent's rows from
 * intrf_queue, lets the subclass record mock expectations, and then builds HL7Import from the
 * mocks. In act it subscribes to OnMessageParsed, starts the agent, and raises the transport's
 * OnReceive with the subclass's raw HL7 text. The concrete fixture narrows the accepted message
 * types to ADT A28 and A31, sends a TSK message, and captures the arguments passed to the
 * responder's SendResponse. Its tests check the error state, the response text, the blank queueing
 * message and the failure metrics.
 */
using System;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using GalraNo.Core;
using GalraNo.Core.Configuration;
using GalraNo.Core.Extensions;
using GalraNo.Hie.Core.Extensions;
using Rhino.Mocks;
using System.Collections;
using GalraNo.Data;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.TransportLayer;
using Dravonix.Symphonia3;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
    public abstract class When_using_Hl7Import : AgentBasedTestContext<HL7Import>
    {
        /// <summary>
        /// Filled only when the agent raises OnMessageParsed; stays null otherwise.
        /// </summary>
        protected EZiREM Result;
        protected bool MessageWasParsed;
        protected string ExceptionDirectory;
        protected abstract void SetupMocks();
        
        /// <summary>
        /// Calls base first so the values below replace any defaults the base context sets for the
        /// same keys.
        /// </summary>
        protected override void SetAgentOptions()
        {
            base.SetAgentOptions();

            IConfiguration options = AgentInfo.Options;

            options["Dump_Input"] = new NGValue("No");
            options["HL7_Message_Type_Supported"] = new NGValue(new Hashtable());

            // Lists the message types the agent accepts as brace-bracket tokens, turned into an
            // ArrayList; a message whose type is not listed is rejected, which is what the
            // subclass relies on.
            options["HL7_Messages"] = new NGValue((
            @"{[ADTA28]}{[ADTA31]}{[ADTA01]}{[ADTA04]}{[ADTA08]}{[ADTA18]}{[ADTA40]}{[ADTA47]}{[ADTA60]}{[ADTZ01]}" +
            @"{[SIUS12]}{[SIUS13]}{[SIUS14]}{[SIUS15]}{[SIUS17]}{[SIUS22]}{[SIUS26]}" +
            @"{[DFTP03]}" +
            @"{[MFNM02]}{[MFNM03]}{[MFNM04]}{[MFNM05]}{[MFNZQ2]}{[MFNZQ4]}{[MFNZC1]}{[MFNZC2]}{[MFNZC3]}" +
            @"{[ORU]}" +
            @"{[RDEO11]}" +
            @"{[VXUV04]}" +
            @"{[ORUR01]}" +
            @"{[ORM]}" +
            @"{[ORU]}" +
            @"{[TSK]}" +
                                                                    @"{[QRYQ01]}").ToArrayList());

            // Failures go back through the responder rather than into an exception folder, and
            // unhandled errors skip the message.
            options["Write_To_Exception_Folder"] = new NGValue("No");
            options["Skip_Message_On_Unhandled_Error"] = new NGValue("Yes");

            options["SEND_MSH_7_FOR_CCHIT"] = new NGValue("No");

            options["Sending_Application"] = new NGValue("UnitTest");
            options["Sending_Facility"] = new NGValue("UnitTest");
            options["PRACTICE_ID_TYPE"] = new NGValue("");
            options["Receiving_Application"] = new NGValue("UnitTest");
            options["Receiving_Facility"] = new NGValue("UnitTest");

            options["Practice_Id_Location"] = new NGValue("{[MSH/SendingFacility/ID]}");
            options["Processing_Id"] = new NGValue("{[P]}");

            options["HL7_Version"] = new NGValue("2.5");
            // No accept or application acknowledgements are requested.
            options["ACCEPT_ACK_TYPE"] = new NGValue("DoNotSend");
            options["APPLICATION_ACK_TYPE"] = new NGValue("DoNotSend");
            options["SEND_MESSAGETYPE_MESSAGESTRUCTURE"] = new NGValue("No");

            options["External_System_Name"] = new NGValue("Orchard");

            options["IDSettings"] = new NGValue(
                "/wEy7QUAAQAAAP////8BAAAAAAAAAAwCAAAAVE5leHRHZW4uSW50ZXJmYWNlcy5Sb3NldHRhTWdyLCBWZXJzaW9uPTUuNi4yLjQsIEN1bHR1cmU9bmV1dHJhbCwgUHVibGljS2V5VG9rZW49bnVsbAUBAAAANE5leHRHZW4uSW50ZXJmYWNlcy5Sb3NldHRhTWdyLklET3B0aW9ucy5JRENvbGxlY3Rpb24DAAAADUxpc3RgMStfaXRlbXMMTGlzdGAxK19zaXplD0xpc3RgMStfdmVyc2lvbgQAADBOZXh0R2VuLkludGVyZmFjZXMuUm9zZXR0YU1nci5JRE9wdGlvbnMuSURJdGVtW10CAAAACAgCAAAACQMAAAACAAAAAgAAAAcDAAAAAAEAAAAEAAAABC5OZXh0R2VuLkludGVyZmFjZXMuUm9zZXR0YU1nci5JRE9wdGlvbnMuSURJdGVtAgAAAAkEAAAACQUAAAANAgUEAAAALk5leHRHZW4uSW50ZXJmYWNlcy5Sb3NldHRhTWdyLklET3B0aW9ucy5JREl0ZW0LAAAABmlEVHlwZQttc2dMb2NhdGlvbgVtYXRjaARzYXZlCXNlbmRFbXB0eQh0eXBlQ29kZQlhdXRob3JpdHkLYXV0aG9yaXR5SUQNYXV0aG9yaXR5VHlwZQlleHRTeXN0ZW0Pb3RoZXJEQkxvY2F0aW9uBAEAAAABAQEBAQEuTmV4dEdlbi5JbnRlcmZhY2VzLlJvc2V0dGFNZ3IuSURPcHRpb25zLklEVHlwZQIAAAABAQECAAAABfr///8uTmV4dEdlbi5JbnRlcmZhY2VzLlJvc2V0dGFNZ3IuSURPcHRpb25zLklEVHlwZQEAAAAHdmFsdWVfXwAIAgAAAAAAAAAGBwAAAARQSUQzAQAACgoKCgYIAAAAB0xhYkNvcnAKAQUAAAAEAAAAAff////6////AwAAAAYKAAAABVBJRDE5AAEACgoKCgoKCw==");

            options["Pad_Medical_Record_Numbers"] = new NGValue("No");

            options["Use_Mstr_List_Xref"] = new NGValue("No");
            options["Use_Code_Xref"] = new NGValue("No");

            options["HL7_Phone_Format"] = new NGValue("2.5");

            options["PV1_19_Encounter_Xref"] = new NGValue("{[External Encounter ID]}");
            options["PV1_50_Encounter_Xref"] = new NGValue("{[Internal Encounter ID]}");

            options["Location_ID_Option"] = new NGValue("Location GUID");

            options["Provider_ID_Option"] = new NGValue("{[External Provider ID]}");

            options["Practice_Options"] = new NGValue("{[DefaultPractice]}");
            options["Practice_Id"] = new NGValue("0001");
            // Limits an export cycle to one record.
            options["Max_Export_Records_Per_Cycle"] = new NGValue(1);
        }

        public override void setupContext()
        {
            base.setupContext();
            // Clears queue rows left for this agent name so earlier runs cannot affect the queue
            // or the metric counts.
            DeleteQueueEntries();
            // Expectations are recorded on the mocks before HL7Import is constructed and before
            // act runs.
            SetupMocks();
            sut = new HL7Import(AgentInfo, Mocked<ITransportProvider>(), Mocked<IHl7MessageParser>(), Mocked<IHl7ImportResponder>(), Mocked<IHl7ChargeTracer>());
        }

        protected void DeleteQueueEntries()
        {
            using(var dbClient = AgentInfo.CreateDBClient())
            {
                dbClient.ExecuteNonQuery("delete from intrf_queue where agent_name = @agentName", new SmartParam("@agentName", Helpers.agentName));
            }
        }

        public override void act()
        {
            // Subscribed before Start and before the receive event is raised, so a parse during
            // the receive is captured.
            sut.OnMessageParsed += sut_OnMessageParsed;
            sut.Start();
            // Rhino Mocks fires OnReceive on the mocked transport with the agent as sender, as if
            // the message text had arrived over the wire.
            Mocked<ITransportProvider>().Raise(e => e.OnReceive += null, sut, new ProviderEventArgs(Hl7Message, string.Empty));
        }

        protected virtual void sut_OnMessageParsed(object sender, MessageParsedEventArgs e)
        {
                this.Result = e.message;
                this.MessageWasParsed = true;
        }

        /// <summary>
        /// Raw HL7 text that act pushes through the transport; each fixture supplies its own.
        /// </summary>
        protected abstract string Hl7Message { get; }
    }

    [TestFixture]
    public class When_Hl7_MessageType_not_supported : When_using_Hl7Import
    {
        protected override void SetAgentOptions()
        {
            // Keeps only ADT A28 and A31, so the TSK message below is not accepted.
            base.SetAgentOptions();
            //remove the supported message type
            AgentInfo.Options["HL7_Messages"] = new NGValue(@"{[ADTA28]}{[ADTA31]}".ToArrayList());
        }

        protected override void SetupMocks()
        {
            // Expects one SendResponse whose constrained arguments are non-null; WhenCalled stores
            // the whole argument array so tests can index it in the order of the comment below: 3
            // is the status, 4 the response message, 5 the queueing error message.
            Mocked<IHl7ImportResponder>().Expect(responder =>
                                                 responder.SendResponse(
                                                     // MsgElm,QEntry,iREM,status,strResponseMessage,strQueueingErrorMessage,unParsedMessage,Symphonia
                                                     Arg<IMessageElement>.Is.NotNull,
                                                     Arg<QueueEntry>.Is.NotNull,
                                                     Arg<EZiREM>.Is.Anything,
                                                     Arg<QueueEntryState.State>.Is.Anything,
                                                     Arg<string>.Is.NotNull,
                                                     Arg<string>.Is.NotNull,
                                                     Arg<EZiREM>.Is.NotNull,
                                                     Arg<Symphonia>.Is.NotNull
                                                 ))
                .WhenCalled(invocation => sendResponseArgs = invocation.Arguments);
        }

        protected override string Hl7Message
        {
            get
            {
                // MSH-9 is TSK, which the narrowed HL7_Messages list lacks; segments are separated
                // by CR LF and end with a ZTK segment.
                return "MSH|^~\\&|dordaFenHL7|^0001|||20050721132720|NO SECURITY|TSK|20050721132720|P|2.3||||AL|||\r\n" +
                       "PID|1|00000WP63684|LastName||LastName^TSK||19500101|M\r\n" +
                       "PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20080821133055||||||\r\n" +
                       "ZTK||||my task";
            }
        }

        /// <summary>
        /// Stays null if SendResponse is never called, in which case the tests that index it throw
        /// instead of comparing.
        /// </summary>
        object[] sendResponseArgs;

        [Test]
        public void Should_use_Hl7ImportResponder()
        {
            // Fails unless SendResponse was called with arguments that meet every constraint.
            Mocked<IHl7ImportResponder>().VerifyAllExpectations();
        }


        [Test]
        public void Should_call_SendResponse_with_Error_QueueEntryStatus()
        {
            // An unsupported type is reported with the Error queue state.
            sendResponseArgs[3].As<QueueEntryState.State>().ShouldBeEqualTo(QueueEntryState.State.Error);
        }

        [Test]
        public void Should_call_SendResponse_with_exception_responseMessage()
        {
            // EXclude MessageElement and QEntry args, we don't have these, and dont need them
            sendResponseArgs[4].As<string>().ShouldBeEqualTo("Message type {0} is not set up to process by this agent {1}".FormatStr("TSK", AgentInfo.Type));
        }

        [Test]
        public void Should_call_SendResponse_with_blank_messageEvent()
        {
            // For this rejection the queueing error message is empty, not null.
            sendResponseArgs[5].As<string>().ShouldBeEqualTo(string.Empty);
        }

        [Test]
        public void Should_set_failure_instrumentation()
        {
            // A single rejected message counts as one failure, with no successes and nothing moved
            // to the holding tank.
            AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
            AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(0);
            AgentInfo.AgentMetrics.HoldingTankCount.ShouldBeEqualTo(0);
        }
    }
}
