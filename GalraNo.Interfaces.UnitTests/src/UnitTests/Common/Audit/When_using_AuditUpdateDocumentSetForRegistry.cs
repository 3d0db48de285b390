/*
 * Supplies AuditUpdateDocumentSetForRegistry, built from fixed strings and a submission set id, to
 * When_using_AuditProvideAndRegisterBase. The event type formatter is expected to get
 * UpdateDocumentSet in Fill, and the role id factory the Source role. The tests declared here
 * check the source and destination parts of the result with AuditTestHelpers.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditUpdateDocumentSetForRegistry
        :
            When_using_AuditProvideAndRegisterBase<AuditUpdateDocumentSetForRegistry>
    {
        protected override void CreateSut()
        {
            sut = new AuditUpdateDocumentSetForRegistry(true, "userId", "enterpriseId", "processName", "destinationUrl",
                                                        "formattedEmpi", "submissionSetOid");
        }

        protected override void SetupEventTypeCodeFormatterMock()
        {
            Mocked<IEventTypeCodeFormatter>()
                .Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.UpdateDocumentSet)));
        }

        /// <summary>
        /// Unlike the document source variant, this class checks no human requestor part.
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
