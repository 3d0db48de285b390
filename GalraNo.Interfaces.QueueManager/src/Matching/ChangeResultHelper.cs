/*
 * Turns match input outcomes, and lists of per-message change results, into a single
 * MatchChangeResult.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.QueueManager.Contracts.UI.Matching;
using GalraNo.Interfaces.QueueManager.Contracts.Matching;

namespace GalraNo.Interfaces.QueueManager.Matching
{
    public class ChangeResultHelper
    {
        /// <summary>
        /// An Error input keeps its error text; any other input type maps to Cancelled.
        /// MatchExternalSystem calls this only when the type is not Matched.
        /// </summary>
        public static MatchChangeResult CreateFromErrorInputResult(BaseMatchInputResult result)
        {
            if (result.Type == MatchInputType.Error)
            {
                return new MatchChangeResult()
                       {
                           Status = MatchChangeStatus.Error,
                           Error = result.Error
                       };
            }
            else
            {
                return new MatchChangeResult()
                       {
                           Status = MatchChangeStatus.Cancelled
                       };
            }
        }

        /// <summary>
        /// Starts as Success and flips to Error if any entry failed, appending each error followed
        /// by a newline. For example, errors "a" and "b" give "a", newline, "b", newline. An empty
        /// list, or one holding only Cancelled entries, stays Success.
        /// </summary>
        public static MatchChangeResult CreateFromList(List<MatchChangeResult> resultList)
        {
            MatchChangeResult result = new MatchChangeResult()
                                       {
                                           Status = MatchChangeStatus.Success
                                       };

            foreach(MatchChangeResult changeResult in resultList)
            {
                if (changeResult.Status == MatchChangeStatus.Error)
                {
                    result.Status = MatchChangeStatus.Error;
                    result.Error = result.Error + changeResult.Error + Environment.NewLine;
                }
            }

            return result;
        }
    }
}
