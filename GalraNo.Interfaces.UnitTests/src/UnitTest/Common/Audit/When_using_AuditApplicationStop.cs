/*
 * Tests that building an AuditApplicationStop sets the source, human requestor and auditing system
 * in its audit message. setupContext makes the sut and gives it a mocked IRoleIdCodeFactory that
 * expects the Application role, act runs Build, and one test checks that this expectation was met.
 */
using GalraNo.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Interfaces.UnitTests.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
    public class When_using_AuditApplicationStop : TestContext<AuditApplicationStop>
    {
        public override void setupContext()
        {
            sut = new AuditApplicationStop(true, "userId", "enterpriseId", "processName");

            // Only a CreateRoleIdCode call whose argument equals RoleIdDicomType.Application
            // satisfies this expectation.
            Mocked<IRoleIdCodeFactory>().Expect(f => f.CreateRoleIdCode(
                Arg.Is(RoleIdDicomType.Application)));

            sut.RoleIdCodeFactory = Mocked<IRoleIdCodeFactory>();
        }

        public override void act()
        {
            sut.Build();
        }

        [Test]
        public void Should_set_Source()
        {
            AuditTestHelpers.AssertSource(sut.AuditMessage);
        }

        [Test]
        public void Should_set_HumanRequestor()
        {
            AuditTestHelpers.AssertHumanReqestor(sut.AuditMessage);
        }

        [Test]
        public void Should_set_AuditingSystem()
        {
            AuditTestHelpers.AssertAuditingSystem(sut.AuditMessage);
        }

        [Test]
        public void Should_call_RoleIdCodeFormatter()
        {
            // Fails if Build did not call CreateRoleIdCode with the Application role on the mock
            // assigned in setupContext.
            Mocked<IRoleIdCodeFactory>().VerifyAllExpectations();
        }
    }
}
