/*
 * Drives AuditMessageFormatter.Build through one shared test context. Each derived class supplies
 * an audit message type and the event id, action code and event type code that the built
 * EventIdentification is expected to carry. setupContext first arms the two formatter mocks and
 * then constructs the formatter around them. act calls Build, and each test inspects the resulting
 * AuditMessage or the recorded mock expectations. A separate context passes an out-of-range
 * message type to another constructor overload and expects Build to throw a plain Exception.
 */
using System;
using GalraNo.Hie.TestFramework;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using Rhino.Mocks;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
	/// <summary>
	/// Derived classes only override the five abstract properties, and every [Test] here is
	/// inherited and runs for each concrete subclass. Covering another message type means adding
	/// one subclass with its expected values.
	/// </summary>
	public abstract class When_using_AuditMessageFormatter_to_build_Successful_EventIdentification : TestContext<AuditMessageFormatter>
	{
		protected abstract AuditMessageType AuditMessageType { get; }
		protected abstract EventIdDicomType EventIdDicomType { get; }
		protected abstract Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode { get; }
		/// <summary>
		/// Typed as object because subclasses return values from two enums, EventTypeDicomType or
		/// ItiTransaction, or null when no event type code is expected.
		/// </summary>
		protected abstract object EventTypeCode { get; }
		/// <summary>
		/// When false, the event type code formatter gets no expectation or stub, and
		/// Should_set_EventTypeCode demands a null EventTypeCode rather than an empty one.
		/// </summary>
		protected abstract bool ShouldSetEventTypeCode { get; }

		public override void setupContext()
		{
			// Both mocks are configured before the constructor call, so the instances handed to
			// AuditMessageFormatter already carry their expectations and stubs.
			SetupEventIdFormatterMock();
			SetupEventTypeCodeFormatterMock();

			// The role id and participant object formatters are passed unconfigured, because these
			// contexts check only EventIdentification.
			sut = new AuditMessageFormatter(Mocked<IEventIdFormatter>(), Mocked<IEventTypeCodeFormatter>(), Mocked<IRoleIdCodeFactory>(), Mocked<IParticipantObjectIdTypeCodeFormatter>(), AuditMessageType, true, "", "", "");
		}

		private void SetupEventIdFormatterMock()
		{
			var mock = Mocked<IEventIdFormatter>();
			// Expect, unlike Stub, is recorded for VerifyAllExpectations, so
			// Should_call_EventIdFormatter fails unless Fill receives exactly this subclass's
			// EventIdDicomType.
			mock.Expect(f => f.Fill(Arg<EventIdDicomType>.Is.Equal(EventIdDicomType)));
			// CodedValueType returns a randomly filled object so Build has a non-null value to
			// work with; its contents are not asserted.
			mock.Stub(f => f.CodedValueType).Return(Extensions.WithRandomValues(new Hie.ExternalServiceTypes.CodedValueType()));
		}
		private void SetupEventTypeCodeFormatterMock()
		{
			var mock = Mocked<IEventTypeCodeFormatter>();
			
			// The Export and Import contexts take this early return, leaving the mock with no
			// expectation or stub.
			if(!ShouldSetEventTypeCode)
				return;

			// Equal compares the argument against the value from the subclass's EventTypeCode, for
			// example EventTypeDicomType.UserLogin in the Login context.
			mock.Expect(f => f.Fill(Arg<EventTypeDicomType>.Is.Equal(EventTypeCode)));
			mock.Stub(f => f.CodedValueType).Return(Extensions.WithRandomValues(new Hie.ExternalServiceTypes.CodedValueType()));
		}

		public override void act()
		{
			// Build runs in the act step, and the tests below only read the state it leaves on
			// sut.AuditMessage and the mocks.
			sut.Build();
		}

		[Test]
		public void Should_call_EventIdFormatter()
		{
			Mocked<IEventIdFormatter>().VerifyAllExpectations();
		}

		[Test]
		public void Should_set_EventActionCode()
		{
			// The Specified flag must also be true, because XmlSerializer omits a value-type field
			// whose matching Specified member is false.
			sut.AuditMessage.EventIdentification.EventActionCode.ShouldBeEqualTo(EventActionCode);
			sut.AuditMessage.EventIdentification.EventActionCodeSpecified.ShouldBeEqualTo(true);
		}
		[Test]
		public void Should_set_Utc_DateTime()
		{
			// The event time is checked against a one-second tolerance and must be UTC rather than
			// local or unspecified.
			sut.AuditMessage.EventIdentification.EventDateTime.ShouldBeWithin(TimeSpan.FromSeconds(1));
			sut.AuditMessage.EventIdentification.EventDateTime.Kind.ShouldBeEqualTo(DateTimeKind.Utc);
		}
		[Test]
		public void Should_set_SuccessFlag()
		{
			// Every context derived from this class expects Item0, the outcome these tests treat
			// as success.
			sut.AuditMessage.EventIdentification.EventOutcomeIndicator
				.ShouldBeEqualTo(GalraNo.Hie.ExternalServiceTypes.EventIdentificationTypeEventOutcomeIndicator.Item0);
		}
		[Test]
		public void Should_set_EventTypeCode()
		{
			// For example, the Login context expects EventTypeCode to hold exactly one entry,
			// while Export expects it to be null.
			if (ShouldSetEventTypeCode)
				sut.AuditMessage.EventIdentification.EventTypeCode.ShouldHaveCountOf(1);
			else
				sut.AuditMessage.EventIdentification.EventTypeCode.ShouldBeNull();
		}
	}

	/// <summary>
	/// Application start and stop share the Application event id and action E and differ only in
	/// their event type code.
	/// </summary>
	public class When_building_for_EventIdentification_ApplicationStart : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.ApplicationStart; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.Application; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.E; }
		}

		protected override object EventTypeCode
		{
			get { return EventTypeDicomType.ApplicationStart; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return true; }
		}
	}
	public class When_building_for_EventIdentification_ApplicationStop : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.ApplicationStop; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.Application; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.E; }
		}

		protected override object EventTypeCode
		{
			get { return EventTypeDicomType.ApplicationStop; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return true; }
		}
	}
	/// <summary>
	/// Login and Logout both map to the UserAuthentication event id.
	/// </summary>
	public class When_building_for_EventIdentification_Login : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.Login; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.UserAuthentication; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.E; }
		}

		protected override object EventTypeCode
		{
			get { return EventTypeDicomType.UserLogin; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return true; }
		}
	}
	public class When_building_for_EventIdentification_Logout : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.Logout; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.UserAuthentication; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.E; }
		}

		protected override object EventTypeCode
		{
			get { return EventTypeDicomType.UserLogout; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return true; }
		}
	}
	/// <summary>
	/// A node authentication failure is expected under the SecurityAlert event id.
	/// </summary>
	public class When_building_for_EventIdentification_NodeAuthenticationFailure : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.NodeAuthenticationFailure; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.SecurityAlert; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.E; }
		}

		protected override object EventTypeCode
		{
			get { return EventTypeDicomType.NodeAuthenticationFailure; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return true; }
		}
	}
	/// <summary>
	/// Export uses action R and, like Import, expects no event type code.
	/// </summary>
	public class When_building_for_EventIdentification_Export : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.Export; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.ApplicationExport; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.R; }
		}

		protected override object EventTypeCode
		{
			get { return null; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return false; }
		}
	}
	/// <summary>
	/// Import uses action C and no event type code.
	/// </summary>
	public class When_building_for_EventIdentification_Import : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.Import; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.Import; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.C; }
		}

		protected override object EventTypeCode
		{
			get { return null; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return false; }
		}
	}
	/// <summary>
	/// Query, PdqQuery and PIXQuery all share the Query event id and action E, and take their event
	/// type codes from ItiTransaction.
	/// </summary>
	public class When_building_for_EventIdentification_Query : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.Query; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.Query; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.E; }
		}

		protected override object EventTypeCode
		{
			get { return ItiTransaction.Query; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return true; }
		}
	}
	public class When_building_for_EventIdentification_PdqQuery : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.PdqQuery; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.Query; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.E; }
		}

		protected override object EventTypeCode
		{
			get { return ItiTransaction.PdqQuery; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return true; }
		}
	}
	/// <summary>
	/// PatientRecord uses action C with ItiTransaction.PatientConfirmation as its event type code.
	/// </summary>
	public class When_building_for_EventIdentification_PatientRecord : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.PatientRecord; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.PatientRecord; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.C; }
		}

		protected override object EventTypeCode
		{
			get { return ItiTransaction.PatientConfirmation; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return true; }
		}
	}
	public class When_building_for_EventIdentification_PIXQuery : When_using_AuditMessageFormatter_to_build_Successful_EventIdentification
	{
		protected override AuditMessageType AuditMessageType
		{
			get { return AuditMessageType.PIXQuery; }
		}

		protected override EventIdDicomType EventIdDicomType
		{
			get { return EventIdDicomType.Query; }
		}

		protected override Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode EventActionCode
		{
			get { return Hie.ExternalServiceTypes.EventIdentificationTypeEventActionCode.E; }
		}

		protected override object EventTypeCode
		{
			get { return ItiTransaction.PixQuery; }
		}

		protected override bool ShouldSetEventTypeCode
		{
			get { return true; }
		}
	}

	/// <summary>
	/// The test reads the thrown exception from CaughtException, so Build is expected to throw
	/// rather than return.
	/// </summary>
	[ContextExpectedException]
	public class When_building_for_EventIdentification_Invalid : TestContext<AuditMessageFormatter>
	{
		public override void setupContext()
		{
			// The enum's member count plus two; if it declares 11 members the cast yields 13, a
			// value this test assumes matches no member.
			var invalidAuditMessage = (AuditMessageType)(Enum.GetValues(typeof(AuditMessageType)).Length+2);
			// A different constructor overload, taking no formatter arguments, is used here.
			sut = new AuditMessageFormatter(invalidAuditMessage, true, "", "", "","", default(Hl7Version));
		}

		public override void act()
		{
			sut.Build();
		}

		[Test]
		public void Should_throw_Exception()
		{
			// The type must be exactly System.Exception, so a subclass such as ArgumentException
			// would fail this comparison.
			CaughtException.GetType().ShouldBeEqualTo(typeof(Exception));
		}
	}
}
