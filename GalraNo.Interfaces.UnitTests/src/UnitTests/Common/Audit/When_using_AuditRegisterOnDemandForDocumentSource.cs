/*
 * Supplies AuditRegisterOnDemandForDocumentSource to When_using_AuditProvideAndRegisterBase, built
 * from fixed strings and a submission set id. The event type formatter is expected to get
 * RegisterOnDemandDocumentEntry in Fill, and the role id factory the Source role. Besides source
 * and destination, the tests here also check the human requestor part through
 * AuditTestHelpers.AssertHumanReqestor.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditRegisterOnDemandForDocumentSource
        :
            When_using_AuditProvideAndRegisterBase<AuditRegisterOnDemandForDocumentSource>
    {
        protected override void CreateSut()
        {
            sut = new AuditRegisterOnDemandForDocumentSource(true, "userId", "enterpriseId", "processName", "destinationUrl",
                                                             "formattedEmpi", "submissionSetOid");
        }

        protected override void SetupEventTypeCodeFormatterMock()
        {
            Mocked<IEventTypeCodeFormatter>()
                .Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.RegisterOnDemandDocumentEntry)));
        }

        /// <summary>
        /// Only Source is expected from the role id factory, the same role the register and update
        /// variants expect.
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
