/*
 * Runs the shared patient demographics query tests against an AuditPDQConsumer and adds a human
 * requestor check. Its sut is built from the base class's constants, patient ids and query, with
 * the QBP HL7 version.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Interfaces.UnitTests.Common.Audit;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
    public class When_using_AuditPDQConsumer : When_using_AuditPatientDemographicsQuery<AuditPDQConsumer>
    {
        protected override void CreateSut()
        {
            // The argument order is: the flag, user, enterprise and process names, then sending
            // facility and application, receiving facility and application, patient ids, query,
            // and the HL7 version.
            sut = new AuditPDQConsumer(
                true,
                "userId",
                "enterpriseId",
                "processName",
                SendingFacility,
                SendingApplication,
                ReceivingFacility,
                ReceivingApplication,
                PatientIds,
                Query,
                Hl7Version.QBP);
        }

        [Test]
        public void Should_set_HumanRequestor()
        {
            // This check is not in the shared base, so it runs only for the consumer.
            AuditTestHelpers.AssertHumanReqestor(sut.AuditMessage);
        }
    }
}
