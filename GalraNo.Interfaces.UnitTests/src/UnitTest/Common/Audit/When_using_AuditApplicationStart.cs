/*
 * Tests that building an AuditApplicationStart fills in the audit message's source, human
 * requestor and auditing system. setupContext creates the sut with fixed strings and a mocked
 * IRoleIdCodeFactory, act runs Build, and each test checks one part of AuditMessage with the
 * shared AuditTestHelpers assertions.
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
    public class When_using_AuditApplicationStart : TestContext<AuditApplicationStart>
    {
        public override void setupContext()
        {
            sut = new AuditApplicationStart(true, "userId", "enterpriseId", "processName");

            // The expectation is recorded on the mock from Mocked, and the assignment below hands
            // that same mock to the sut so Build calls reach it.
            Mocked<IRoleIdCodeFactory>().Expect( f => f.CreateRoleIdCode(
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
    }
}
