/*
 * A composite prerequisite check that runs every checker in the injected list and merges their
 * results into one OperationResult. Each failure sets the combined status to Failure and appends
 * that checker's error and a newline. Because of this, all failures are reported, not just the
 * first.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.PreRequisites;

namespace GalraNo.Interfaces.Installation.Core
{
    public class PreRequisiteChecker : IPreRequisiteChecker
    {
        public PreRequisiteChecker(List<IPreRequisiteChecker> preRequisites)
        {
            if (preRequisites == null)
            {
                throw new ArgumentNullException("PreRequisiteList");
            }

            PreRequisites = preRequisites;
        }

        private List<IPreRequisiteChecker> PreRequisites { get; set; }

        private OperationResult Result { get; set; }

        public OperationResult CheckPreRequisites()
        {
            // Each call starts a fresh result, so errors from an earlier run never carry over.
            // With an empty list, the status keeps OperationStatus's default value.
            Result = new OperationResult();

            foreach (var preRequisite in PreRequisites)
            {
                CheckPreRequisite(preRequisite);
            }

            return Result;
        }

        private void CheckPreRequisite(IPreRequisiteChecker preRequisiteChecker)
        {
            OperationResult preRequisiteResult = preRequisiteChecker.CheckPreRequisites();

            if (preRequisiteResult.Status == OperationStatus.Success)
            {
                return;
            }

            Result.Status = OperationStatus.Failure;
            // Error starts out null, and += on a null string treats it as empty. With two
            // failures, the result holds both messages, each followed by a newline.
            Result.Error += preRequisiteResult.Error + Environment.NewLine;
        }
    }
}
