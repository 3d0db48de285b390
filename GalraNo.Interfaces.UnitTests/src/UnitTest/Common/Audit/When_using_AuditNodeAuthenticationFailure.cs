/*
 * Tests that building an AuditNodeAuthenticationFailure sets the source, human requestor and
 * auditing system in its audit message. The setup matches the application start and stop tests:
 * the same four constructor values and a mocked IRoleIdCodeFactory that expects the Application
 * role. After act runs Build, one test checks that the expectation was met.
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
    public class When_using_AuditNodeAuthenticationFailure : TestContext<AuditNodeAuthenticationFailure>
    {
        public override void setupContext()
        {
            sut = new AuditNodeAuthenticationFailure(true, "userId", "enterpriseId", "processName");

            // The expectation must be in place before Build runs in act, because the verifying
            // test only checks calls recorded against it.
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
            // Fails unless Build called CreateRoleIdCode with RoleIdDicomType.Application.
            Mocked<IRoleIdCodeFactory>().VerifyAllExpectations();
        }
    }
}
