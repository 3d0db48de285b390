/*
 * Builds AuditUserLogout from a flag and three strings, and calls Build once in act. The tests
 * check that the resulting AuditMessage has event identification plus source, human requestor and
 * auditing system parts. No formatter mocks are set up or injected, unlike in the document
 * transaction tests.
 */
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditUserLogout
        :
            TestContext<AuditUserLogout>
    {
        public override void setupContext()
        {
            sut = new AuditUserLogout(true, "userId", "enterpriseId", "processName");
        }

        public override void act()
        {
            sut.Build();
        }

        [Test]
        public void Should_build_Base()
        {
            // This class has no Result property, so sut.AuditMessage is read directly.
            sut.AuditMessage.EventIdentification.ShouldNotBeNull();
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
