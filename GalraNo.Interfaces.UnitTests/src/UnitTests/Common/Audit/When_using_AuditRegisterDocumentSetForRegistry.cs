/*
 * Supplies AuditRegisterDocumentSetForRegistry, built from fixed strings and a submission set id,
 * to When_using_AuditProvideAndRegisterBase. Its two overrides expect RegisterDocumentSet to be
 * passed to the event type formatter's Fill, and the Source role to be requested from the role id
 * factory. The tests declared here check the source and destination parts of the result with
 * AuditTestHelpers.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditRegisterDocumentSetForRegistry
        :
            When_using_AuditProvideAndRegisterBase<AuditRegisterDocumentSetForRegistry>
    {
        protected override void CreateSut()
        {
            sut = new AuditRegisterDocumentSetForRegistry(true, "userId", "enterpriseId", "processName",
                                                          "destinationUrl", "formattedEmpi", "submissionSetOid");
        }

        protected override void SetupEventTypeCodeFormatterMock()
        {
            Mocked<IEventTypeCodeFormatter>()
                .Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.RegisterDocumentSet)));
        }

        /// <summary>
        /// The mock set up here is IRoleIdCodeFactory, and it expects only the Source role to be
        /// asked for.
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
