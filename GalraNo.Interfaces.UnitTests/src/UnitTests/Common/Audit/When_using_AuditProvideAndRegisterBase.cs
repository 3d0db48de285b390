/*
 * Abstract test context for AuditProvideAndRegister subclasses. A derived fixture creates the
 * subject and records expectations on the event type and role id mocks, act runs Build once, and
 * the tests read the resulting AuditMessage through Result. The shared tests verify that each mock
 * was used and that the patient, submission set and auditing system entries carry the expected
 * codes, relying on the subject having been configured with the AuditTestHelpers constants.
 */
using System.Linq;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit {
	public abstract class When_using_AuditProvideAndRegisterBase<T> : TestContext<T> where T:AuditProvideAndRegister {

		protected abstract void CreateSut();
		protected abstract void SetupEventTypeCodeFormatterMock();
		protected abstract void SetupRoleIdCodeFormatterMock();

		/// <summary>
		/// CreateSut runs first so that sut exists before either mock setup method touches it.
		/// </summary>
		public override void setupContext() {
			CreateSut();
			SetupEventTypeCodeFormatterMock();
			SetupRoleIdCodeFormatterMock();
		}
		public override void act() {
			sut.Build();
		}
		/// <summary>
		/// Build fills AuditMessage, so Result is only meaningful after act has run.
		/// </summary>
		public AuditMessage Result {
			get { return sut.AuditMessage; }
		}

		[Test]
		public void Should_use_RoleIdFormatter() {
			Mocked<IRoleIdCodeFactory>().VerifyAllExpectations();
		}
		[Test]
		public void Should_use_EventTypeCodeFormatter() {
			Mocked<IEventTypeCodeFormatter>().VerifyAllExpectations();
		}

		[Test]
		public void Should_set_Patient_ParticipantObjectIdentification() {
			// Unlike AuditTestHelpers.AssertPatient, this lookup matches on the ID alone, so a
			// second entry with the formatted EMPI makes Single throw.
			var poi = Result.ParticipantObjectIdentification.Single(item => item.ParticipantObjectID == AuditTestHelpers.FormattedEmpi);
			poi.ShouldNotBeNull();
			poi.ParticipantObjectTypeCode.ShouldBeEqualTo(ParticipantObjectIdentificationTypeParticipantObjectTypeCode.Item1);
			poi.ParticipantObjectTypeCodeSpecified.ShouldBeTrue();
			poi.ParticipantObjectTypeCodeRole.ShouldBeEqualTo(ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole.Item1);
			poi.ParticipantObjectTypeCodeRoleSpecified.ShouldBeTrue();
			poi.ParticipantObjectIDTypeCode.code.ShouldBeEqualTo("2");
			poi.ParticipantObjectIDTypeCode.codeSystemName.ShouldBeEqualTo("RFC-3881");
			poi.ParticipantObjectIDTypeCode.displayName.ShouldBeEqualTo("Patient Number");
		}
		[Test]
		public void Should_set_SubmissionSet() {
			// The submission set entry is expected with object type Item2 and role Item20, as
			// opposed to Item1 and Item1 for the patient entry.
			var poi = Result.ParticipantObjectIdentification.Single(item => item.ParticipantObjectID == AuditTestHelpers.SubmissionSetOid);
			poi.ShouldNotBeNull();
			poi.ParticipantObjectTypeCode.ShouldBeEqualTo(ParticipantObjectIdentificationTypeParticipantObjectTypeCode.Item2);
			poi.ParticipantObjectTypeCodeSpecified.ShouldBeTrue();
			poi.ParticipantObjectTypeCodeRole.ShouldBeEqualTo(ParticipantObjectIdentificationTypeParticipantObjectTypeCodeRole.Item20);
			poi.ParticipantObjectTypeCodeRoleSpecified.ShouldBeTrue();
			poi.ParticipantObjectIDTypeCode.code.ShouldBeEqualTo("urn:uuid:a54d6aa5-d40d-43f9-88c5-b4633d873bdd");
			poi.ParticipantObjectIDTypeCode.codeSystemName.ShouldBeEqualTo("IHE XDS Metadata");
			poi.ParticipantObjectIDTypeCode.displayName.ShouldBeEqualTo("submission set classificationNode");
		}

		[Test]
		public void Should_set_AuditingSystem() {
			// This delegates to the shared helper, which checks only the first audit source entry.
			AuditTestHelpers.AssertAuditingSystem(Result);
		}
		
	}
}
