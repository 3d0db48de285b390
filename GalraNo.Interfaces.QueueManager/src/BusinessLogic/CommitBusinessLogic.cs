/*
 * Commits a list of edited queue messages in two passes over the same list: the delete logic runs
 * first, then the reprocess logic. Both sets of counts, plus the held messages, are merged into
 * one result.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.UI;

namespace GalraNo.Interfaces.QueueManager.BusinessLogic
{
    public class CommitBusinessLogic : ICommitBusinessLogic
    {
        public CommitBusinessLogic(ICommitDeleteBusinessLogic deleteBL, IReprocessBusinessLogic reprocessBL)
        {
            if (deleteBL == null)
                throw new ArgumentNullException("DeleteBusinessLogic");

            if (reprocessBL == null)
                throw new ArgumentNullException("ReprocessBusinessLogic");

            DeleteBL = deleteBL;
            ReprocessBL = reprocessBL;
        }

        private ICommitDeleteBusinessLogic DeleteBL { get; set; }
        private IReprocessBusinessLogic ReprocessBL { get; set; }
        private ICommitResultReporter Reporter { get; set; }

        public CommitResult Commit(List<IMessage> messageList)
        {
            // Delete runs first over the whole list, and the delete logic here acts only on
            // messages in the ManuallyResolvedByDelete state.
            CommitDeleteResult deleteResult = DeleteBL.Delete(messageList);
            // An exception from either call is not caught here and reaches the caller.
            ReprocessResult reprocessResult = ReprocessBL.Reprocess(messageList);

            var result = new CommitResult
                {
                    DeletedCount = deleteResult.DeletedCount,
                    HoldCount = reprocessResult.HoldCount,
                    SkipCount = reprocessResult.SkipCount,
                    SuccessCount = reprocessResult.SuccessCount,
                    Holds = reprocessResult.Holds
                };
            return result;
        }
    }
}
