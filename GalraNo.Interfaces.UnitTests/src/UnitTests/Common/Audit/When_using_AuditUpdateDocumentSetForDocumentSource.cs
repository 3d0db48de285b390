/*
 * Supplies AuditUpdateDocumentSetForDocumentSource, built from fixed strings and a submission set
 * id, to When_using_AuditProvideAndRegisterBase. The event type formatter is expected to get
 * UpdateDocumentSet in Fill, and the role id factory the Source role. Besides source and
 * destination, the tests here also check the human requestor part through
 * AuditTestHelpers.AssertHumanReqestor.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditUpdateDocumentSetForDocumentSource
        :
            When_using_AuditProvideAndRegisterBase<AuditUpdateDocumentSetForDocumentSource>
    {
        protected override void CreateSut()
        {
            sut = new AuditUpdateDocumentSetForDocumentSource(true, "userId", "enterpriseId", "processName",
                                                              "destinationUrl", "formattedEmpi", "submissionSetOid");
        }

        protected override void SetupEventTypeCodeFormatterMock()
        {
            Mocked<IEventTypeCodeFormatter>()
                .Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.UpdateDocumentSet)));
        }

        /// <summary>
        /// Only Source is expected from the role id factory, matching the registry variant of this
        /// update.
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

        [Test]
        public void Should_set_HumanRequestor()
        {
            AuditTestHelpers.AssertHumanReqestor(Result);
        }
    }
}
