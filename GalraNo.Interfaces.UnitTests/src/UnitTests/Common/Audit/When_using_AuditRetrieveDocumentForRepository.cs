/*
 * Supplies AuditRetrieveDocumentForRepository to When_using_AuditRetrieveDocumentBase and adds no
 * tests of its own. Its constructor takes no "formattedEmpi" string, and no patient part is
 * checked.
 */
using System.Collections.Generic;
using GalraNo.Interfaces.Common.Audit;

namespace GalraNo.Interfaces.UnitTests.Common.Audit
{
    public class When_using_AuditRetrieveDocumentForRepository
        :
            When_using_AuditRetrieveDocumentBase<AuditRetrieveDocumentForRepository>
    {
        public override void CreateSut()
        {
            sut = new AuditRetrieveDocumentForRepository(true, "userId", "enterpriseId", "processName", "destinationUrl",
                                                         new List<string> { "one", "two" }, "homeCommunityId",
                                                         "repositoryId");
        }
    }
}
