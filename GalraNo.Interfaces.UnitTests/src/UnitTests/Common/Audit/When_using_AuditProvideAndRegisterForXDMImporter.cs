/*
 * Checks the XDM importer audit builder the same way as the creator case, with two differences.
 * Its role factory mock expects XDMImporterSource rather than Source for the source side, and it
 * also asserts a human requestor participant. The event type mock expects the
 * ProvideAndRegisterDocumentSet_b_XDM_Importer transaction.
 */
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Hie.ExternalServiceTypes;

using NUnit.Framework;

using Rhino.Mocks;



namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
	public class When_using_AuditProvideAndRegisterForXDMImporter : When_using_AuditProvideAndRegisterBase<AuditProvideAndRegisterForXDMImporter>
	{
		protected override void CreateSut()
		{
			sut = new AuditProvideAndRegisterForXDMImporter(true, "userId", "enterpriseId", "processName", "destinationUrl", "formattedEmpi", "submissionSetOid");
		}

		CodedValueType codeForSource;
		CodedValueType codeForDestination;

		protected override void SetupEventTypeCodeFormatterMock()
		{
			Mocked<IEventTypeCodeFormatter>().Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.ProvideAndRegisterDocumentSet_b_XDM_Importer)));

			sut.EventTypeCodeFormatter = Mocked<IEventTypeCodeFormatter>();
		}

		protected override void SetupRoleIdCodeFormatterMock()
		{
			codeForSource = new CodedValueType();
			codeForDestination = new CodedValueType();

			// XDMImporterSource is the only change from the creator's role setup, so a sut that
			// asks for plain Source would not match this expectation.
			Mocked<IRoleIdCodeFactory>().Expect(f => f.CreateRoleIdCode(Arg<RoleIdDicomType>.Is.Equal(RoleIdDicomType.XDMImporterSource))).Return(codeForSource);
			Mocked<IRoleIdCodeFactory>().Expect(f => f.CreateRoleIdCode(Arg<RoleIdDicomType>.Is.Equal(RoleIdDicomType.Destination))).Return(codeForDestination);

			sut.RoleIdCodeFactory = Mocked<IRoleIdCodeFactory>();
		}

		[Test]
		public void Should_set_Destination()
		{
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
	}
}
