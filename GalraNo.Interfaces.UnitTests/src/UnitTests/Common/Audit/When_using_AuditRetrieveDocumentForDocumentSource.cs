/*
 * Supplies AuditRetrieveDocumentForDocumentSource to When_using_AuditRetrieveDocumentBase and adds
 * checks on the patient and human requestor parts of the result. The object is built from fixed
 * strings, a two-item list of ids, and community and repository ids.
 */
using System.Collections.Generic;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.TestFramework;
using GalraNo.Interfaces.Common.Audit;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditRetrieveDocumentForDocumentSource
        :
            When_using_AuditRetrieveDocumentBase<AuditRetrieveDocumentForDocumentSource>
    {
        /// <summary>
        /// Public here, unlike CreateSut in the provide-and-register tests, because it overrides
        /// the retrieve base's member.
        /// </summary>
        public override void CreateSut()
        {
            sut = new AuditRetrieveDocumentForDocumentSource(true, "userId", "enterpriseId", "processName", "destinationUrl",
                                                             "formattedEmpi", new List<string> { "one", "two" }, "homeCommunityId",
                                                             "repositoryId");
        }

        [Test]
        public void Should_set_patient()
        {
            AuditTestHelpers.AssertPatient(Result);
        }

        [Test]
        public void Should_set_HumanRequestor()
        {
            AuditTestHelpers.AssertHumanReqestor(Result);
        }
    }
}
