/*
 * Checks the audit message for a registry stored query (ITI_18). setupContext builds the sut and
 * wires in a mocked participant object ID type code formatter, act runs Build, and each test reads
 * the resulting AuditMessage through Result. AuditTestHelpers checks the common participants,
 * while the query participant object is checked here field by field.
 */
using System.Linq;
using System.Text;

using GalraNo.Interfaces.Common.Audit;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;

using NUnit.Framework;

using Rhino.Mocks;



namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
	public class When_using_QueryForAvailableDocuments : TestContext<AuditQueryForAvailableDocuments>
	{
		public override void setupContext()
		{
			sut = new AuditQueryForAvailableDocuments(true, "userId", "enterpriseId", "processName", "destinationUrl", "formattedEmpi", "query", "storedQueryId");

			Mocked<IParticipantObjectIdTypeCodeFormatter>().Expect
			(
				f => f.Fill(Arg<ItiTransaction>.Is.Equal(ItiTransaction.RegistryStoredQuery_ITI_18))
			);
			// Stub makes the CodedValueType property return an empty, non-null value however often
			// it is read, so the sut has a value to read.
			Mocked<IParticipantObjectIdTypeCodeFormatter>().Stub(f => f.CodedValueType).Return(new CodedValueType());

			sut.ParticipantObjectIdTypeCodeFormatter = Mocked<IParticipantObjectIdTypeCodeFormatter>();
		}

		public override void act()
		{
			sut.Build();
		}

		[Test]
		public void Should_build_Base()
		{
			Result.EventIdentification.ShouldNotBeNull();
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

		[Test]
		public void Should_set_AuditingSystem()
		{
			AuditTestHelpers.AssertAuditingSystem(Result);
		}

		[Test]
		public void Should_set_Query()
		{
			// Single throws unless exactly one participant object has the stored query ID as its
			// ParticipantObjectID.
			var poi = Result.ParticipantObjectIdentification.Single(p => p.ParticipantObjectID == "storedQueryId");

			poi.ParticipantObjectTypeCode.ShouldBeEqualTo((byte)2);
			poi.ParticipantObjectTypeCodeSpecified.ShouldBeTrue();
			poi.ParticipantObjectTypeCodeRole.ShouldBeEqualTo((byte)24);
			poi.ParticipantObjectTypeCodeRoleSpecified.ShouldBeTrue();
			poi.ParticipantObjectIDTypeCode.ShouldNotBeNull();

			// The query text is carried as a byte array in Item, and decoding it as ASCII must
			// give back the "query" constructor argument.
			var queryString = Encoding.ASCII.GetString((byte[]) poi.Item);

			queryString.ShouldBeEqualTo("query");
		}

		[Test]
		public void Should_use_ParticipantObjectIdTypeCodeFormatter()
		{
			// Fails if Fill was not called with RegistryStoredQuery_ITI_18 during Build.
			Mocked<IParticipantObjectIdTypeCodeFormatter>().VerifyAllExpectations();
		}

		/// <summary>
		/// This is a property rather than a stored field, so each test reads whatever AuditMessage
		/// the sut holds after act.
		/// </summary>
		public AuditMessage Result
		{
			get { return sut.AuditMessage; }
		}
	}
}
