/*
 * Checks that the repository audit builder, given distinct source and destination URLs and IPs,
 * yields two active participants whose fields come from those constructor arguments and whose role
 * codes come from a mocked factory. CreateSut builds the sut and the two code objects. The two
 * setup overrides then record Rhino Mocks expectations for ITI_41 and for the Source and
 * Destination role types, and attach the mocks to the sut, so they need the sut to exist already.
 */
using System.Linq;

using GalraNo.Interfaces.Common.Audit;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;

using NUnit.Framework;

using Rhino.Mocks;



namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
	public class When_using_AuditProvideAndRegisterForRepository : When_using_AuditProvideAndRegisterBase<AuditProvideAndRegisterForRepository>
	{
		protected override void CreateSut()
		{
			// Every string argument is distinct, so each assertion below can tell which
			// constructor argument ended up in which audit field.
			sut = new AuditProvideAndRegisterForRepository(true, "userId", "enterpriseId", "processName", "sourceUrl", "sourceIp", "destinationUrl", "destinationIp", "formattedEmpi", "submissionSetOid");
			codeForSource = new CodedValueType();
			codeForDestination = new CodedValueType();
		}

		CodedValueType codeForSource;
		CodedValueType codeForDestination;

		protected override void SetupEventTypeCodeFormatterMock()
		{
			Mocked<IEventTypeCodeFormatter>().Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.ITI_41)));

			sut.EventTypeCodeFormatter = Mocked<IEventTypeCodeFormatter>();
		}

		protected override void SetupRoleIdCodeFormatterMock()
		{
			// Each role type gets its own CodedValueType, so an assertion on RoleIDCode shows
			// which role the sut asked the factory for.
			Mocked<IRoleIdCodeFactory>().Expect(f => f.CreateRoleIdCode(Arg<RoleIdDicomType>.Is.Equal(RoleIdDicomType.Source))).Return(codeForSource);
			Mocked<IRoleIdCodeFactory>().Expect(f => f.CreateRoleIdCode(Arg<RoleIdDicomType>.Is.Equal(RoleIdDicomType.Destination))).Return(codeForDestination);

			sut.RoleIdCodeFactory = Mocked<IRoleIdCodeFactory>();
		}

		[Test]
		public void Should_set_ServerSource()
		{
			// Single throws unless exactly one participant has "sourceIp", so this lookup also
			// proves the source participant appears once.
			var activeParticipant = Result.ActiveParticipant.Single(ap => ap.NetworkAccessPointID == "sourceIp");

			activeParticipant.ShouldNotBeNull();
			activeParticipant.UserID.ShouldBeEqualTo("sourceUrl");
			activeParticipant.UserIsRequestor.ShouldBeTrue();
			activeParticipant.NetworkAccessPointTypeCode.ShouldBeEqualTo((byte)2);
			activeParticipant.NetworkAccessPointTypeCodeSpecified.ShouldBeTrue();
			activeParticipant.RoleIDCode.Count().ShouldBeEqualTo(1);
			activeParticipant.RoleIDCode[0].ShouldBeEqualTo(codeForSource);
		}

		[Test]
		public void Should_set_ServerDestination()
		{
			var activeParticipant = Result.ActiveParticipant.Single(ap => ap.NetworkAccessPointID == "destinationIp");

			activeParticipant.ShouldNotBeNull();
			activeParticipant.UserID.ShouldBeEqualTo("destinationUrl");
			// Only the destination test checks AlternativeUserID, and it expects the process name
			// there.
			activeParticipant.AlternativeUserID.ShouldBeEqualTo("processName");
			activeParticipant.UserIsRequestor.ShouldBeFalse();
			activeParticipant.NetworkAccessPointID.ShouldBeEqualTo("destinationIp");
			activeParticipant.NetworkAccessPointTypeCode.ShouldBeEqualTo((byte)2);
			activeParticipant.NetworkAccessPointTypeCodeSpecified.ShouldBeTrue();
			activeParticipant.RoleIDCode.Count().ShouldBeEqualTo(1);
			activeParticipant.RoleIDCode[0].ShouldBeEqualTo(codeForDestination);
		}
	}
}
