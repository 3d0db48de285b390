/*
 * Checks that RoleIdCodeFactory.CreateRoleIdCode maps each of six RoleIdDicomType members to a
 * coded value with a fixed code, a display name and the code system name "DCM". It also checks
 * that the factory throws for an enum value cast from 10. Setup builds a fresh factory before
 * every test. Each test then calls Act, which stores the factory's output in result.
 * CodeValueTypeShouldBe then compares three fields of that stored value.
 */
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.Audit
{
    [TestFixture]
    public class When_using_RoleIdCodeFormatter
    {
        /// <summary>
        /// Replaced by Setup before every test, so no factory state carries from one test to the
        /// next.
        /// </summary>
        RoleIdCodeFactory sut;
        /// <summary>
        /// Set only by Act and read by CodeValueTypeShouldBe, so a test must call Act before it
        /// asserts.
        /// </summary>
        GalraNo.Hie.ExternalServiceTypes.CodedValueType result;

        [SetUp]
        public void Setup()
        {
            sut = new RoleIdCodeFactory();
        }

        [Test]
        public void Should_map_RoleIdDicomType_Application()
        {
            Act(RoleIdDicomType.Application);
            CodeValueTypeShouldBe("110150", "Application", "DCM");
        }

        [Test]
        public void Should_map_RoleIdDicomType_ApplicationLauncher()
        {
            Act(RoleIdDicomType.ApplicationLauncher);
            CodeValueTypeShouldBe("110151", "Application Launcher", "DCM");
        }

        [Test]
        public void Should_map_RoleIdDicomType_Destination()
        {
            Act(RoleIdDicomType.Destination);
            CodeValueTypeShouldBe("110152", "Destination", "DCM");
        }

        [Test]
        public void Should_map_RoleIdDicomType_Source()
        {
            Act(RoleIdDicomType.Source);
            CodeValueTypeShouldBe("110153", "Source", "DCM");
        }

        [Test]
        public void Should_map_RoleIdDicomType_DestinationMedia()
        {
            Act(RoleIdDicomType.DestinationMedia);
            CodeValueTypeShouldBe("110154", "Destination Media", "DCM");
        }

        [Test]
        public void Should_map_RoleIdDicomType_SourceMedia()
        {
            Act(RoleIdDicomType.SourceMedia);
            CodeValueTypeShouldBe("110155", "Source Media", "DCM");
        }

        private void Act(RoleIdDicomType dicomType)
        {
            result = sut.CreateRoleIdCode(dicomType);
        }

        [Test]
        [ExpectedException]
        public void Should_throw_exception_for_unknown_EventType()
        {
            // The attribute above makes this test pass only if the call throws, so no assertion
            // follows the call.
            Act((RoleIdDicomType)10);
        }

        /// <summary>
        /// Checks code, displayName and codeSystemName only; any other fields of the coded value
        /// are left unchecked.
        /// </summary>
        private void CodeValueTypeShouldBe(string code, string displayName, string codeSystemName)
        {
            result.code.ShouldBeEqualTo(code);
            result.displayName.ShouldBeEqualTo(displayName);
            result.codeSystemName.ShouldBeEqualTo(codeSystemName);
        }
    }
}
