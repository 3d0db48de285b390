/*
 * Runs only the shared PIX audit checks against an AuditPIXQueryServer, with no formatter mock and
 * no tests of its own.
 */
using GalraNo.Hie.Gateway.Contracts.Configuration.Pix;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using GalraNo.Interfaces.UnitTests.Common.Audit;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTest.Common.Audit
{
    public class When_using_AuditPixQueryServer : When_using_AuditPixBase<AuditPIXQueryServer>
    {
        /// <summary>
        /// Kept empty so that no formatter expectation is registered for a query server.
        /// </summary>
        protected override void SetupParticipantObjectIdTypeCodeFormatterMock()
        {
            // no participant object id type code for query servers.
        }

        protected override void CreateSut()
        {
            sut = new AuditPIXQueryServer(true, "userId", "enterpriseId", "processName",
                "sendingFacility", "sendingApplication",
                "receivingFacility", "receivingApplication",
                "formattedEmpi", "query", Hl7Version.TwoFiveOne);
        }
    }
}
