/*
 * Runs the shared PIX audit checks against an AuditPIXManager created for an identity-update
 * operation. It then checks that the event action is Update and that the patient is set. No
 * formatter mock is set up.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Interfaces.UnitTests.Common.Audit;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
    public class When_using_AuditPixManager : When_using_AuditPixBase<AuditPIXManager>
    {
        /// <summary>
        /// Left empty so that no formatter expectation is registered for the manager.
        /// </summary>
        protected override void SetupParticipantObjectIdTypeCodeFormatterMock()
        {
            // no participant object id type code for a pix manager
        }

        protected override void CreateSut()
        {
            // UpdatePatientIdentity is the operation the Update action-code test relies on.
            sut = new AuditPIXManager(true, "userId", "enterpriseId", "processName",
                AuditPatientOperation.UpdatePatientIdentity,
                "sendingFacility", "sendingApplication",
                "receivingFacility", "receivingApplication",
                "formattedEmpi", "", Hl7Version.TwoFiveOne);
        }

        [Test]
        public void Should_override_EventIdentification_EventActionCode_to_Update()
        {
            // Both the code and its Specified flag are checked, since an unflagged code would not
            // be treated as set.
            sut.AuditMessage.EventIdentification.EventActionCode.ShouldBeEqualTo(EventIdentificationTypeEventActionCode.Update);
            sut.AuditMessage.EventIdentification.EventActionCodeSpecified.ShouldBeTrue();
        }

        [Test]
        public void Should_set_Patient()
        {
            AuditTestHelpers.AssertPatient(sut.AuditMessage);
        }
    }
}
