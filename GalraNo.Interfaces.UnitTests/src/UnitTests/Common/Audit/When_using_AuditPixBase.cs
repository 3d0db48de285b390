/*
 * Abstract test context for AuditPIXBase subclasses. Derived fixtures create the subject and
 * record expectations on the formatter mock, this base injects that mock and runs Build, and each
 * test then verifies that the recorded expectations were met.
 */
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit {
	public abstract class When_using_AuditPixBase<T> : TestContext<T> where T:AuditPIXBase {

		protected abstract void SetupParticipantObjectIdTypeCodeFormatterMock();
		protected abstract void CreateSut();

		public override void setupContext() {
			CreateSut();
			SetupParticipantObjectIdTypeCodeFormatterMock();
			// The mock is injected after the abstract setup, so it already carries its
			// expectations when Build runs in act.
			sut.ParticipantObjectIdTypeCodeFormatter = Mocked<IParticipantObjectIdTypeCodeFormatter>();
		}
		public override void act() {
			sut.Build();
		}

		[Test]
		public void Should_use_ParticipantObjectIdTypeCodeFormatter() {
			Mocked<IParticipantObjectIdTypeCodeFormatter>().VerifyAllExpectations();
		}
		[Test]
		public void Should_use_RoleIdCodeFormatter() {
			// This base never assigns the IRoleIdCodeFactory mock to sut, so any wiring of it must
			// come from the derived fixture.
			Mocked<IRoleIdCodeFactory>().VerifyAllExpectations();
		}

	}
}
