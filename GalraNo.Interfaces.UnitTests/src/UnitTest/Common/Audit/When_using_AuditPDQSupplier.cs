/*
 * Runs the shared patient demographics query tests against an AuditPDQSupplier. It adds no tests
 * of its own and only supplies a sut built from the base class's values.
 */
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.Common.Audit;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
    public class When_using_AuditPDQSupplier : When_using_AuditPatientDemographicsQuery<AuditPDQSupplier>
    {
        protected override void CreateSut()
        {
            // Uses the same arguments as the consumer test, so differences between the two results
            // come only from the sut type.
            sut = new AuditPDQSupplier(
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
    }
}
