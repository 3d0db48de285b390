/*
 * Checks that an AuditPatientIdentitySource built from fixed facility, application and process
 * strings yields an audit message with the expected event, participants, patient and auditing
 * system. setupContext creates the subject and gives it a mocked IRoleIdCodeFactory; act calls
 * Build; each test then inspects sut.AuditMessage. The factory's expectations are registered
 * before Build runs, so Should_use_RoleIdFormatter can confirm that both roles were requested. The
 * human requestor, patient and auditing-system checks are delegated to AuditTestHelpers.
 */
using System.Linq;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Interfaces.UnitTests.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
    public class When_using_AuditPatientIdentitySource : TestContext<AuditPatientIdentitySource>
    {
        /// <summary>
        /// Separate instances handed out by the mocked factory for each role, so the tests can tell
        /// which code ended up on which participant.
        /// </summary>
        private CodedValueType codeForSource;
        private CodedValueType codeForDestination;

        public override void setupContext()
        {
            // The expected participant user IDs join facility and application with a pipe, e.g.
            // "sendingFacility" and "sendingApplication" become
            // "sendingFacility|sendingApplication".
            sut = new AuditPatientIdentitySource(true, "userId", "enterpriseId", "processName", true, "sendingFacility",
                "sendingApplication",
                "receivingFacility", "receivingApplication", "formattedEmpi", "", Hl7Version.TwoFiveOne);

            // RoleIdCodeFactory
            codeForSource = new CodedValueType();
            codeForDestination = new CodedValueType();
            // The two expectations are told apart only by their RoleIdDicomType argument, and each
            // returns its own CodedValueType.
            Mocked<IRoleIdCodeFactory>().Expect(f => f.CreateRoleIdCode(Arg<RoleIdDicomType>.Is.Equal(RoleIdDicomType.SourceRole))).Return(codeForSource);
            Mocked<IRoleIdCodeFactory>().Expect(f => f.CreateRoleIdCode(Arg<RoleIdDicomType>.Is.Equal(RoleIdDicomType.DestinationRole))).Return(codeForDestination);
            // The factory is injected after construction and before act, so Build uses the mock
            // rather than any factory the constructor set.
            sut.RoleIdCodeFactory = Mocked<IRoleIdCodeFactory>();
        }

        public override void act()
        {
            sut.Build();
        }

        [Test]
        public void Should_build_base()
        {
            sut.AuditMessage.EventIdentification.ShouldNotBeNull();
        }

        [Test]
        public void Should_use_RoleIdFormatter()
        {
            Mocked<IRoleIdCodeFactory>().VerifyAllExpectations();
        }

        [Test]
        public void Should_set_Source()
        {
            // the source is always a machine name | ip address
            var sourceActiveParticipant = sut.AuditMessage.ActiveParticipant.Single(ap => ap.UserID == "sendingFacility|sendingApplication");
            // The expected machine name and IP address come from the same Utils helpers at test
            // time, so the test does not depend on the host it runs on.
            sourceActiveParticipant.AlternativeUserID.ShouldBeEqualTo(Interfaces.Common.Utils.GetMachineName());
            sourceActiveParticipant.UserIsRequestor.ShouldBeTrue();
            sourceActiveParticipant.NetworkAccessPointID.ShouldBeEqualTo(Interfaces.Common.Utils.GetIPAddress());
            sourceActiveParticipant.NetworkAccessPointTypeCode.ShouldBeEqualTo((byte)2);
            sourceActiveParticipant.NetworkAccessPointTypeCodeSpecified.ShouldBeTrue();
            sourceActiveParticipant.RoleIDCode[0].ShouldBeEqualTo(codeForSource);
        }

        [Test]
        public void Should_set_Destination()
        {
            // Single throws if no participant, or more than one, has this user ID, so duplicate
            // destinations also fail the test.
            var destinationActiveParticipant = sut.AuditMessage.ActiveParticipant.Single(ap => ap.UserID == "receivingFacility|receivingApplication");
            destinationActiveParticipant.AlternativeUserID.ShouldBeEqualTo("processName");
            destinationActiveParticipant.UserIsRequestor.ShouldBeFalse();
            // Unlike the source, the destination's access point is the facility|application string
            // rather than an IP address.
            destinationActiveParticipant.NetworkAccessPointID.ShouldBeEqualTo("receivingFacility|receivingApplication");
            destinationActiveParticipant.NetworkAccessPointTypeCode.ShouldBeEqualTo((byte)2);
            destinationActiveParticipant.NetworkAccessPointTypeCodeSpecified.ShouldBeTrue();
            // Exactly one role code is expected, so Build must not also attach the source code to
            // the destination.
            destinationActiveParticipant.RoleIDCode.Count().ShouldBeEqualTo(1);
            destinationActiveParticipant.RoleIDCode[0].ShouldBeEqualTo(codeForDestination);
        }

        [Test]
        public void Should_set_HumanRequestor()
        {
            AuditTestHelpers.AssertHumanReqestor(sut.AuditMessage);
        }

        [Test]
        public void Should_set_Patient()
        {
            AuditTestHelpers.AssertPatient(sut.AuditMessage);
        }

        [Test]
        public void Should_set_AuditingSystem()
        {
            AuditTestHelpers.AssertAuditingSystem(sut.AuditMessage);
        }

        [Test]
        public void Should_override_EventIdentification_EventActionCode()
        {
            sut.AuditMessage.EventIdentification.EventActionCode.ShouldBeEqualTo(EventIdentificationTypeEventActionCode.Update);
        }

        [Test]
        public void Should_override_EventIdentification_EventActionCodeSpecified()
        {
            sut.AuditMessage.EventIdentification.EventActionCodeSpecified.ShouldBeTrue();
        }
    }
}
