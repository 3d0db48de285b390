/*
 * Groups a flat list of enterprise-practice pairs into enterprises, each with its own practices,
 * in the order they first appear. For example, the pairs (E1,P1), (E1,P2), (E2,P1), (E1,P1) give
 * E1 with P1 and P2, then E2 with P1. The repeated (E1,P1) adds nothing, and P1 appears under both
 * enterprises because practices are deduplicated per enterprise.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Security;
using System.Collections.Generic;
using System.Linq;

namespace GalraNo.Interfaces.QueueManager.Security
{
    public class EnterpriseHelper
    {
        public static List<Enterprise> CreateEnterpriseList(List<EnterprisePracticePair> pairList)
        {
            List<Enterprise> enterpriseList = new List<Enterprise>();

            foreach (EnterprisePracticePair pair in pairList)
            {
                // An Enterprise is built for every pair but kept only for the first pair with that
                // id, so the enterprise's name comes from that first pair.
                Enterprise enterprise = CreateEnterpriseFromPair(pair);

                if (!ListContainsEnterprise(enterpriseList, pair.EnterpriseId))
                {
                    enterpriseList.Add(enterprise);
                }

                AddPracticeToExistingEnterprise(enterpriseList, enterprise, CreatePracticeFromPair(pair));
            }

            return enterpriseList;
        }

        static bool ListContainsEnterprise(List<Enterprise> enterprises, string enterpriseId)
        {
            return enterprises.Any(e => e.Id == enterpriseId);
        }

        static Enterprise CreateEnterpriseFromPair(EnterprisePracticePair pair)
        {
            return new Enterprise() { Id = pair.EnterpriseId, Name = pair.EnterpriseName };
        }

        static Practice CreatePracticeFromPair(EnterprisePracticePair pair)
        {
            return new Practice() { Id = pair.PracticeId, Name = pair.PracticeName };
        }

        static void AddPracticeToExistingEnterprise(List<Enterprise> enterprises, Enterprise enterprise, Practice practice)
        {
            // First cannot fail here, because CreateEnterpriseList adds the enterprise before
            // calling this method. The matched enterprise's Practices list must already be
            // non-null.
            var matchedEnterprise = GetEnterpriseFromListWithId(enterprises, enterprise.Id);

            if(!ListContainsPractice(matchedEnterprise.Practices, practice))
            {
                matchedEnterprise.Practices.Add(practice);
            }
        }

        static Enterprise GetEnterpriseFromListWithId(List<Enterprise> enterprises, string enterpriseId)
        {
            return enterprises.Where(e => e.Id == enterpriseId).First();
        }

        static bool ListContainsPractice(List<Practice> practices, Practice practice)
        {
            return practices.Any(p => p.Id == practice.Id);
        }
    }
}
