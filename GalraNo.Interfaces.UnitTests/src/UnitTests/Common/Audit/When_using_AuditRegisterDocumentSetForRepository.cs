/*
 * Supplies AuditRegisterDocumentSetForRepository, built from fixed strings and a submission set
 * id, to When_using_AuditProvideAndRegisterBase. The event type formatter is expected to get
 * RegisterDocumentSet in Fill, and the role id factory the Source role. The tests declared here
 * check the source and destination parts of the result with AuditTestHelpers.
 */
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditRegisterDocumentSetForRepository
        :
            When_using_AuditProvideAndRegisterBase<AuditRegisterDocumentSetForRepository>
    {
        protected override void CreateSut()
        {
            sut = new AuditRegisterDocumentSetForRepository(true, "userId", "enterpriseId", "processName",
                                                            "destinationUrl", "formattedEmpi", "submissionSetOid");
        }

        protected override void SetupEventTypeCodeFormatterMock()
        {
            Mocked<IEventTypeCodeFormatter>()
                .Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.RegisterDocumentSet)));
        }

        /// <summary>
        /// The expectations match the registry variant, so both are expected to report the same
        /// transaction and role.
        /// </summary>
        protected override void SetupRoleIdCodeFormatterMock()
        {
            Mocked<IRoleIdCodeFactory>()
                .Expect(f => f.CreateRoleIdCode(Arg<RoleIdDicomType>.Is.Equal(RoleIdDicomType.Source)));
        }

        [Test]
        public void Should_set_Source()
        {
            AuditTestHelpers.AssertSource(Result);
        }

        [Test]
        public void Should_set_Destination()
        {
            AuditTestHelpers.AssertDestination(Result);
        }
    }
}
