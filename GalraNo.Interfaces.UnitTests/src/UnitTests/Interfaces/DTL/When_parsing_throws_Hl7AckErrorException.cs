/*
 * Two fixtures drive the HL7 import through its failure paths and check what the responder, the
 * queue table and the agent metrics record. In the first, the text parses into a message element,
 * but the mocked parser throws AckErrorException. The responder then reports Failed with the
 * exception's text. In the second, the text cannot be parsed at all, so the mocked parser is never
 * reached. The responder gets a null message element, state Error and "Failed to parse message".
 * In both cases the failed counter ends at one and the success and holding-tank counters stay at
 * zero.
 */
using System;
using GalraNo.Data;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DataModel;
using GalraNo.Interfaces.DTL;
using GalraNo.Interfaces.UnitTest;
using NUnit.Framework;
using Dravonix.Symphonia3;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.DTL
{
	[TestFixture]
	public class When_parsing_throws_Hl7AckErrorException : When_using_Hl7Import
	{
		protected override void SetupMocks()
		{
			// The responder will be called with response details by threads in the object pool, making
			// the assertion code e.g. Mocked<IHl7ImportResponder>().VerifyAllExpectations() susceptible
			// to race conditions that cause random failures. The solution (implemented in DCAPI-95) is to
			// register for the WhenCalled event and save the values of the method call arguments.
			Mocked<IHl7ImportResponder>().Expect(responder =>
			                                     responder.SendResponse(
			                                     	Arg<IMessageElement>.Is.NotNull,
			                                     	Arg<QueueEntry>.Is.NotNull,
			                                     	Arg<EZiREM>.Is.Anything,
			                                     	Arg<QueueEntryState.State>.Is.Anything,
			                                     	Arg<string>.Is.NotNull,
			                                     	Arg<string>.Is.NotNull,
			                                     	Arg<EZiREM>.Is.NotNull,
			                                     	Arg<Symphonia>.Is.NotNull)).WhenCalled(
			                                     		a => { sendResponseArgs = a.Arguments; });
			// Stubbing with null arguments plus IgnoreArguments makes every ParseToIRem call
			// throw, whatever element and IREM it is given, so the failure path is taken on the
			// first parse.
			Mocked<IHl7MessageParser>().Stub(parser => parser.ParseToIRem(null, null)).IgnoreArguments().Throw(
				new AckErrorException("Fail!"));
		}

		[Test]
		public void Should_use_Hl7ImportResponder()
		{
			Mocked<IHl7ImportResponder>().VerifyAllExpectations();
		}

		/// <summary>
		/// Written from the WhenCalled callback on a pool thread and read by the tests below. It
		/// holds the eight SendResponse arguments in declaration order, so index 3 is the state, 4
		/// the error text and 5 the message event.
		/// </summary>
		private object[] sendResponseArgs = null;

		[Test]
		public void Should_call_SendResponse_with_Failed_QueueEntryStatus()
		{
			// QueueEntryState.State.Failed = {3}
			sendResponseArgs[3].As<QueueEntryState.State>().ShouldBeEqualTo(QueueEntryState.State.Failed);
		}

		[Test]
		public void Should_call_SendResponse_with_fail_error_message()
		{
			// Exception message passed thru
			sendResponseArgs[4].As<string>().ShouldBeEqualTo("Fail!");
		}

		[Test]
		public void Should_call_SendResponse_with_blank_messageEvent()
		{
			// messageEvent = {5}
			sendResponseArgs[5].As<string>().ShouldBeEqualTo(String.Empty);
		}

		[Test]
		public void Should_set_failure_instrumentation()
		{
			// One failed message gives exactly one failure; a success or holding-tank count would
			// mean the exception was handled as another outcome.
			AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
			AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(0);
			AgentInfo.AgentMetrics.HoldingTankCount.ShouldBeEqualTo(0);
		}

		#region Source HL7 message

		protected override string Hl7Message
		{
			get
			{
				// The text must be well-formed HL7 so that a non-null message element reaches the
				// parser; only then is the AckErrorException path taken instead of the
				// parse-failure path.
				return
					@"MSH|^~\&|digiChartHL7|^0001|||20050721132720|NO SECURITY|TSK|20050721132720|P|2.3||||AL|||
PID|1|00000WP63684|LastName||LastName^TSK||19500101|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20080821133055||||||
ZTK||||my task";
			}
		}

		#endregion
	}

	[TestFixture]
	public class When_receiving_message_that_throws_SymphoniaParsing_Exception : When_using_Hl7Import
	{
		protected override void SetupMocks()
		{
			// Unlike the fixture above, the expectation pins exact values: a null message element
			// (nothing parsed), state Error rather than Failed, a fixed error text and an empty
			// event string.
			Mocked<IHl7ImportResponder>().Expect(responder =>
			                                     responder.SendResponse(
			                                     	Arg<IMessageElement>.Is.Null,
			                                     	Arg<QueueEntry>.Is.NotNull,
			                                     	Arg<EZiREM>.Is.NotNull,
			                                     	Arg<QueueEntryState.State>.Is.Equal(QueueEntryState.State.Error),
			                                     	Arg<string>.Is.Equal("Failed to parse message"),
			                                     	Arg<string>.Is.Equal(""),
			                                     	Arg<EZiREM>.Is.NotNull,
			                                     	Arg<Symphonia>.Is.NotNull));
		}

		#region Source HL7 message

		protected override string Hl7Message
		{
			// Not valid HL7, so parsing fails before any message element exists.
			get { return @"abadhl7|message"; }
		}

		#endregion

		[Test]
		public void Should_create_initial_QueueEntry_and_set_fields()
		{
			using (var db = AgentInfo.CreateDBClient())
			{
				var table = new SmartDataTable("select * from intrf_queue where agent_name = @agentName", db, new[] { new SmartParam("@agentName", Helpers.agentName) });
				// verify that a new record has been inserted in the database
				table.Count.ShouldBeEqualTo(1);
				var entry = new QueueEntry(AgentInfo, new QueueEntryCollection(AgentInfo), table[0]);
				// verify the row's fields
				entry.AgentName.ShouldBeEqualTo(AgentInfo.Name);
				entry.AgentType.ShouldBeEqualTo(AgentInfo.Type);
				// The queue row is written even though parsing fails, and its state is still empty
				// at insert time; ExternalMsg keeps the raw text unchanged.
				entry.State.ShouldBeEqualTo("");
				entry.ExternalMsg.ShouldBeEqualTo(Hl7Message);
				entry.CreatedBy.ShouldBeEqualTo(AgentInfo.Options["Interface_User_Id"].GetInt32());
				entry.ModifiedBy.ShouldBeEqualTo(AgentInfo.Options["Interface_User_Id"].GetInt32());
			}
		}
		
		[Test]
		public void Should_not_use_Hl7MessageParser()
		{
			// Proves the import stops before the parser when the text cannot be turned into a
			// message element.
			Mocked<IHl7MessageParser>().AssertWasNotCalled(parser => parser.ParseToIRem(
				Arg<IMessageElement>.Is.Anything,
				Arg<EZiREM>.Is.Anything));
		}

		[Test]
		public void Should_send_failure_response()
		{
			Mocked<IHl7ImportResponder>().VerifyAllExpectations();
		}

		[Test]
		public void Should_set_failure_instrumentation()
		{
			AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(1);
			AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(0);
			AgentInfo.AgentMetrics.HoldingTankCount.ShouldBeEqualTo(0);
		}
	}
}
