/*
 * Checks the audit that AuditProvideAndRegisterForDocumentSource builds through the shared
 * provide-and-register base. The overrides here create the subject and inject mocked event-type
 * and role-ID formatters. The tests hand the base's Result to AuditTestHelpers for the
 * destination, source, requestor and patient.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditProvideAndRegisterForDocumentSource : When_using_AuditProvideAndRegisterBase<AuditProvideAndRegisterForDocumentSource>
    {
        protected override void CreateSut()
        {
            sut = new AuditProvideAndRegisterForDocumentSource(true, "userId", "enterpriseId", "processName", "destinationUrl", "formattedEmpi", "submissionSetOid");
        }

        protected override void SetupEventTypeCodeFormatterMock()
        {
            // The formatter must be filled with ItiTransaction15, and the mock is assigned into
            // the subject so Build uses it.
            Mocked<IEventTypeCodeFormatter>().Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.ItiTransaction15)));
            sut.EventTypeCodeFormatter = Mocked<IEventTypeCodeFormatter>();
        }

        protected override void SetupRoleIdCodeFormatterMock()
        {
            // Only the source role is expected, and with no Return the mock gives back its default
            // value.
            Mocked<IRoleIdCodeFactory>().Expect(f => f.CreateRoleIdCode(Arg<RoleIdDicomType>.Is.Equal(RoleIdDicomType.SourceRole)));
            sut.RoleIdCodeFactory = Mocked<IRoleIdCodeFactory>();
        }

        [Test]
        public void Should_set_Destination()
        {
            // Result is supplied by the base class rather than read from sut.AuditMessage
            // directly.
            AuditTestHelpers.AssertDestination(Result);
        }

        [Test]
        public void Should_set_Source()
        {
            AuditTestHelpers.AssertSource(Result);
        }

        [Test]
        public void Should_set_HumanRequestor()
        {
            AuditTestHelpers.AssertHumanReqestor(Result);
        }

        [Test]
        public void Should_set_Patient()
        {
            AuditTestHelpers.AssertPatient(Result);
        }
    }
}
