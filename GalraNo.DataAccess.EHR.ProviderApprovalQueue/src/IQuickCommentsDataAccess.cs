/*
 * Contract to list a user's quick comments in a practice, add one, and delete.
 */
using System.Collections.Generic;
using GalraNo.Contract.EHR.ProviderApprovalQueue;

namespace GalraNo.DataAccess.EHR.ProviderApprovalQueue
{
    public interface IQuickCommentsDataAccess
    {
        IEnumerable<QuickComment> GetComments(string practiceId, int userId);

        void Add(QuickComment comment);

        void Delete();
    }
}
