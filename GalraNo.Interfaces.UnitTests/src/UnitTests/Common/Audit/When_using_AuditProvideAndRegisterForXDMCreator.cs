/*
 * Checks that the XDM creator audit builder, given only a destination URL and no source endpoints,
 * produces source and destination participants, using the shared AuditTestHelpers assertions. Its
 * setup overrides expect the ProvideAndRegisterDocumentSet_b_XDM_Creator transaction and the
 * Source and Destination role types, then attach those mocks to the sut built in CreateSut.
 */
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Hie.ExternalServiceTypes;

using NUnit.Framework;

using Rhino.Mocks;



namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
	public class When_using_AuditProvideAndRegisterForXDMCreator : When_using_AuditProvideAndRegisterBase<AuditProvideAndRegisterForXDMCreator>
	{
		protected override void CreateSut()
		{
			sut = new AuditProvideAndRegisterForXDMCreator(true, "userId", "enterpriseId", "processName", "destinationUrl", "formattedEmpi", "submissionSetOid");
		}

		CodedValueType codeForSource;
		CodedValueType codeForDestination;

		protected override void SetupEventTypeCodeFormatterMock()
		{
			Mocked<IEventTypeCodeFormatter>().Expect(f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.ProvideAndRegisterDocumentSet_b_XDM_Creator)));

			sut.EventTypeCodeFormatter = Mocked<IEventTypeCodeFormatter>();
		}

		protected override void SetupRoleIdCodeFormatterMock()
		{
			// The code objects are made here, just before the mock is told to return them.
			codeForSource = new CodedValueType();
			codeForDestination = new CodedValueType();

			Mocked<IRoleIdCodeFactory>().Expect(f => f.CreateRoleIdCode(Arg<RoleIdDicomType>.Is.Equal(RoleIdDicomType.Source))).Return(codeForSource);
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
	}
}
