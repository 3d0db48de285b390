/*
 * Two fixtures drive the HL7 import with messages that parse and check how the parser, the import
 * responder and the charge tracer are called. The first fixture's parser mock captures the IREM it
 * is handed and sets a purpose node on it. The tests then check that the responder receives that
 * same IREM, with state Processed, and that one queue row and one success are recorded. The second
 * fixture feeds a DFT^P03 charge message and checks only that the charge tracer is called with the
 * event code, Processed state and "Success". In both fixtures the parser mock fills in the IREM
 * instead of real parsing.
 */
using System;
using System.Linq;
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
	public class When_receiving_valid_Hl7Message : When_using_Hl7Import
	{
		/// <summary>
		/// Set only inside the parser callback; it stays null if ParseToIRem is never called, and
		/// then the identity test below cannot match.
		/// </summary>
		private EZiREM iremBuilt;

		protected override void SetupMocks()
		{
			Mocked<IHl7MessageParser>().Expect(p => p.ParseToIRem(Arg<IMessageElement>.Is.NotNull, Arg<EZiREM>.Is.NotNull))
				.WhenCalled(a =>
				            	{
				            		// Argument 1 is the IREM the import passes in to be filled;
				            		// keeping a reference lets the later test compare it with what
				            		// the responder receives.
				            		iremBuilt = (EZiREM) ((object[]) a.Arguments)[1];
									// Writes a purpose into the IREM header, as a parse would fill
									// it, so the processing after parsing sees a header value.
									iremBuilt.SetNodeValue("header/purpose", Purpose.NewOutpatientResult.ToString());
				            	});

			// State Processed is required here, and that result depends on the charge tracer stub
			// below also returning Processed.
			Mocked<IHl7ImportResponder>().Expect(responder =>
			                                     responder.SendResponse(
			                                     	Arg<IMessageElement>.Is.NotNull,
			                                     	Arg<QueueEntry>.Is.NotNull,
			                                     	Arg<EZiREM>.Is.NotNull,
			                                     	Arg<QueueEntryState.State>.Is.Equal(QueueEntryState.State.Processed),
			                                     	Arg<string>.Is.NotNull,
			                                     	Arg<string>.Is.NotNull,
			                                     	Arg<EZiREM>.Is.NotNull,
			                                     	Arg<Symphonia>.Is.NotNull));
			// Without this stub the charge tracer mock returns the default state, and the
			// Processed expectation on the responder could fail for a reason unrelated to this
			// fixture.
			StubChargeTracerToReturnSuccess();
		}

		private void StubChargeTracerToReturnSuccess()
		{
			// succeed when charge tracer is called, so that its behavior is not tested here
			Mocked<IHl7ChargeTracer>().Stub(
				tracer =>
				tracer.TraceCharge(Arg<IMessageElement>.Is.Anything, Arg<string>.Is.Anything, Arg<QueueEntryState.State>.Is.Anything,
				                   Arg<string>.Is.Anything, Arg<EZiREM>.Is.Anything, Arg<string>.Is.Anything)).Return(
				                   	QueueEntryState.State.Processed);
		}

		#region Source HL7 message

		protected override string Hl7Message
		{
			get
			{
				return
					@"MSH|^~\&|digiChartHL7|^0001|||20050721132720|NO SECURITY|TSK|20050721132720|P|2.3||||AL|||
PID|1|00000WP63684|LastName||LastName^TSK||19500101|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|||||||||||||||||||||||||||||||||||||20080821133055||||||
ZTK||||my task";
			}
		}

		#endregion

		[Test]
		public void Should_use_Hl7MessageParser_to_parse()
		{
			Mocked<IHl7MessageParser>().VerifyAllExpectations();
		}

		[Test]
		public void Should_fire_MessageParsed_event()
		{
			MessageWasParsed.ShouldBeTrue();
		}

		[Test]
		public void Should_use_Hl7ImportResponder()
		{
			Mocked<IHl7ImportResponder>().VerifyAllExpectations();
		}

		[Test]
		public void Should_use_IREM_used_by_Hl7MessageParser_for_Hl7ImportResponder()
		{
			// SendResponse takes two IREM arguments (indexes 2 and 6); [0][6] takes the second one
			// from the first recorded call, and that is the one expected to be the parser's IREM.
			EZiREM iremUsedByResponder = (EZiREM) Mocked<IHl7ImportResponder>().
				GetArgumentsForCallsMadeOn(responder => responder.SendResponse(Arg<IMessageElement>.Is.Anything,
				                                                               Arg<QueueEntry>.Is.Anything,
				                                                               Arg<EZiREM>.Is.Anything,
				                                                               Arg<QueueEntryState.State>.Is.Anything,
				                                                               Arg<string>.Is.Anything,
				                                                               Arg<string>.Is.Anything,
				                                                               Arg<EZiREM>.Is.Anything,
				                                                               Arg<Symphonia>.Is.Anything))[0][6];
			iremUsedByResponder.ShouldBeEqualTo(iremBuilt);
		}

		[Test]
		public void Should_create_initial_QueueEntry_and_set_fields()
		{
			using (var db = AgentInfo.CreateDBClient())
			{
				var table = new SmartDataTable("select * from intrf_queue where agent_name = @agentName", db, new[] { new SmartParam("@agentName", Helpers.agentName) });
				// verify that a new record has been inserted in the database
				table.Count.ShouldBeEqualTo(1);
				// The row is wrapped in a QueueEntry so the checks go through its mapped
				// properties rather than raw column names.
				var entry = new QueueEntry(AgentInfo, new QueueEntryCollection(AgentInfo), table[0]);
				// verify the row's fields
				entry.AgentName.ShouldBeEqualTo(AgentInfo.Name);
				entry.AgentType.ShouldBeEqualTo(AgentInfo.Type);
				// State is empty at insert time even though the response reports Processed, so
				// this checks the row as first created.
				entry.State.ShouldBeEqualTo("");
				entry.ExternalMsg.ShouldBeEqualTo(Hl7Message);
				entry.CreatedBy.ShouldBeEqualTo(AgentInfo.Options["Interface_User_Id"].GetInt32());
				entry.ModifiedBy.ShouldBeEqualTo(AgentInfo.Options["Interface_User_Id"].GetInt32());
			}
		}

		[Test]
		public void Should_set_success_instrumentation()
		{
			AgentInfo.AgentMetrics.SuccessCount.ShouldBeEqualTo(1);
			AgentInfo.AgentMetrics.FailedCount.ShouldBeEqualTo(0);
			AgentInfo.AgentMetrics.HoldingTankCount.ShouldBeEqualTo(0);
		}
	}

	[TestFixture]
	public class When_receiving_valid_charge_message : When_using_Hl7Import
	{
		protected override void SetupMocks()
		{
			// The expected "DFTP03" is the message type and trigger event from MSH-9 ("DFT^P03")
			// joined without the separator. The tracer must also receive Processed and "Success",
			// and it returns Processed.
			Mocked<IHl7ChargeTracer>().Expect(tracer => tracer.TraceCharge(
				Arg<IMessageElement>.Is.NotNull,
				Arg<string>.Is.Equal("DFTP03"),
				Arg<QueueEntryState.State>.Is.Equal(QueueEntryState.State.Processed),
				Arg<string>.Is.Equal("Success"),
				Arg<EZiREM>.Is.NotNull,
				Arg<string>.Is.NotNull)).Return(QueueEntryState.State.Processed);
			
			var parser = Mocked<IHl7MessageParser>();
			// Stub rather than Expect: the parser is needed only to fill the IREM, and this
			// fixture does not verify its call.
			parser.Stub(p => p.ParseToIRem(Arg<IMessageElement>.Is.NotNull, Arg<EZiREM>.Is.NotNull)).WhenCalled(a =>
			{
				var iremBuilt = (EZiREM)a.Arguments[1];
				iremBuilt.SetNodeValue("header/purpose", Purpose.NewOutpatientResult.ToString());
			});
		}

		#region Source HL7 message

		protected override string Hl7Message
		{
			get
			{
				// The verbatim string starts and ends with a line break, so the import must cope
				// with blank lines around the segments.
				return @"
MSH|^~\&|digiChartHL7|^0001|||20070921132720|NO SECURITY|DFT^P03|20050721132720|P|2.3||||AL|||
EVN|P03|200507211327||||
PID|1|<LastName>|<LastName>||<LastName>^P03||<DOB>|M
PV1|1|O|LM015X493UNQ||||Intrf_UnitTests_1234|Intrf_UnitTests_1234||||||||||||||||||||||||||||||||||||20080613||||||
FT1||<LastName>||200709211327^200709091327|200709091327|CG|99244^CBC^L^99244^^CPT|||1|2400|||||LM015X493UNQ|||622.1~616.10~622.1~616.10|Intrf_UnitTests_1234~36|36|2400|||99244|M1~M2~M3~M4
TQ1|||||||200709091330|200709091345|
ZCC||Intrf_UnitTests_1234|this is narrative|A|MO|L|2|prenbr1|20071201|20080101|2|Intrf_UnitTests_1234|11|Intrf_UnitTests_1234
GT1|1|35815|Smith^John||1603 Haywooe Street^^Admore^PA^19087|(610)234-5678|129-0106|19620601|M||01|173456789
IN1|1||2|BLEDSOE CO.|^^^^|^^||5028BK||||20010101|20181231|||^^|SELF||^^^^||||||||||||||||HNHMOSRA|559319762-MS2|||||||||||||<LastName>
IN1|2||1|General One|2033 6th Street^^Philadelphia^PA^19355||||||||||F|Smith^John|SPS|19620601|1603 Haywooe Street^^Admore^PA^19087|||||||||||||||||123456789|.0000||||||M||||||35815
";
			}
		}
		#endregion

		[Test]
		public void Should_use_charge_tracer()
		{
			// Only the charge tracer is verified; no responder expectation is set in this fixture.
			Mocked<IHl7ChargeTracer>().VerifyAllExpectations();
		}

	}
}
