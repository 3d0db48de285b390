/*
 * Holds the shared upgrade loop, which Upgrade runs between the subclass's PreUpgradeProcessing
 * and PostUpgradeProcessing. UpgradeInternal picks units from the first document's versions and
 * runs each against all of Documents. It stamps their activities with the unit's target versions
 * and stops at the first unit reporting an error. Subclasses must fill Documents before Upgrade is
 * called. Units carrying an upgrade unique id are run at most once, tracked through a Guid list
 * stored in CallContext under "executedUnits".
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using System.Runtime.Remoting.Messaging;
using GalraNo.Hie.Configuration.Attributes;
using GalraNo.Hie.Configuration.ProgressReporters;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    ///     This base class contains all core logic used during an upgrade
    /// </summary>
    public abstract class BaseUpgradeMgr
    {
        protected readonly Assembly Assembly;
        protected readonly IProgressReporter ProgressReporter;
        protected readonly IUpgradeUnitLoader UnitLoader;
        /// <summary>
        /// Every unit receives this same list instance, in turn.
        /// </summary>
        protected List<DocumentWithMetadata> Documents;
        /// <summary>
        /// Set only by Upgrade(queueId) and never cleared, so a later Upgrade() call reuses the
        /// last queue id; it is null until then.
        /// </summary>
        protected string QueueId;

        protected BaseUpgradeMgr(Assembly assembly, BackgroundWorker backgroundWorker, IUpgradeUnitLoader unitLoader)
        {
            if (assembly == null)
            {
                throw new ArgumentNullException("assembly");
            }

            if (unitLoader == null)
            {
                throw new ArgumentNullException("unitLoader");
            }

            Assembly = assembly;
            UnitLoader = unitLoader;
            // Without a BackgroundWorker a NullProgressReporter is used, so ProgressReporter is
            // never null.
            ProgressReporter = backgroundWorker != null
                ? new BackgroundWorkerProgressReporter(backgroundWorker) : (IProgressReporter) new NullProgressReporter();
        }

        protected abstract void PostUpgradeProcessing(UpgradeResult upgradeResult);
        protected abstract void PreUpgradeProcessing();

        /// <summary>
        ///     Takes activities that came out of the UpgradeResult and sets the status accordingly.
        /// </summary>
        /// <param name="upgradeResult"></param>
        public void SetStatusFromUpgradeActivities(UpgradeResult upgradeResult)
        {
            // Precedence is: no activities gives None, any Error gives Failure, otherwise any
            // Warning gives SuccessWithWarnings, else Success. For example, [Warning, Error] is
            // Failure and [Warning] alone is SuccessWithWarnings.
            if (upgradeResult.UpgradeActivities.Count == 0)
            {
                upgradeResult.Status = UpgradeResult.UpgradeResultStatus.None;
                return;
            }

            if (upgradeResult.UpgradeActivities.Any(unitActity => unitActity.ActivityIndicator == ActivityIndicator.Error))
            {
                upgradeResult.Status = UpgradeResult.UpgradeResultStatus.Failure;
                return;
            }

            if (upgradeResult.UpgradeActivities.Any(unitActity => unitActity.ActivityIndicator == ActivityIndicator.Warning))
            {
                upgradeResult.Status = UpgradeResult.UpgradeResultStatus.SuccessWithWarnings;
                return;
            }

            upgradeResult.Status = UpgradeResult.UpgradeResultStatus.Success;
        }

        public string UpgradeAndRenderReport()
        {
            UpgradeResult result = Upgrade();
            return result.RenderedReport;
        }

        /// <summary>
        /// Upgrade irems in the an old transaction queue and return report on upgrade
        /// </summary>
        /// <param name="queueId"></param>
        /// <returns></returns>
        public UpgradeResult Upgrade(string queueId)
        {
            QueueId = queueId;
            return Upgrade();
        }

        public UpgradeResult Upgrade()
        {
            // PostUpgradeProcessing still runs when a unit failed, because that failure is
            // returned rather than thrown; only an exception skips it.
            PreUpgradeProcessing();
            UpgradeResult result = UpgradeInternal();
            PostUpgradeProcessing(result);
            return result;
        }

        protected virtual UpgradeResult UpgradeInternal()
        {
            // Status starts as None and this method only ever changes it to Failure; success
            // statuses are left to PostUpgradeProcessing.
            var upgradeResult = new UpgradeResult
                {
                    DateStarted = DateTime.Now,
                Status = UpgradeResult.UpgradeResultStatus.None,
                UpgradeActivities = new List<UpgradeActivity>()
            };

            if (Documents.IsNullOrEmpty())
            {
                throw new Exception("There are no documents to upgrade");
            }

            DocumentWithMetadata firstDoc = Documents.First();
            // Units are chosen once, from the first document's Version and CodeBaseVersion; other
            // documents' versions are not consulted.
            List<IUpgradeUnit> upgradeUnits = UnitLoader
                .LoadUpgradeUnits(firstDoc.Version, firstDoc.CodeBaseVersion).ToList();
            //execute the upgrade units
            IUpgradeUnit curentUpgradeUnit = null;
            // Select is lazy, so each unit executes only when the foreach asks for it.
            // curentUpgradeUnit therefore still refers to the unit whose results the body is
            // stamping. After a failure, the remaining units never run.
            foreach (List<UpgradeActivity> unitUpgradeExecutionResults in upgradeUnits.Select(upgradeUnit =>
                                             {
                                                 curentUpgradeUnit = upgradeUnit;
                                                 Guid? crossBranchUniqueId = upgradeUnit.GetType().GetAttribute<UpgradeAttribute>().UpgradeUniqueId;
                                                 if (crossBranchUniqueId != null)
                                                 {
                                                     // A unit whose id is already recorded only has its
                                                     // versions applied to the documents and yields a
                                                     // single Warning. A run with no errors then ends as
                                                     // SuccessWithWarnings rather than Success.
                                                     if (UnitLogicAlreadyExecuted((Guid) crossBranchUniqueId))
                                                     {
                                                         upgradeUnit.UpdateVersions(Documents);
                                                         return new List<UpgradeActivity> { new UpgradeActivity(ActivityIndicator.Warning,
                                                             curentUpgradeUnit.GetType().
                                                         GetAttribute<UpgradeAttribute>().CurrentVersionForUnit, curentUpgradeUnit.GetType().
                                                         GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit.ToString() ,"Skipping unit because its logic was already executed")};
                                                     }

                                                     List<UpgradeActivity> upgradeExecutionResults
                                                         = upgradeUnit.Execute(Documents, ProgressReporter, QueueId);
                                                     // The id is recorded only when the unit had no Error
                                                     // activity, and only if a caller already placed a
                                                     // List<Guid> under "executedUnits"; without that
                                                     // list such units always run.
                                                     if (!upgradeExecutionResults.Any(uer => uer.ActivityIndicator == ActivityIndicator.Error))
                                                     {
                                                         var newExecuteUnits = CallContext.GetData("executedUnits") as List<Guid>;
                                                         if (newExecuteUnits != null) newExecuteUnits.Add((Guid)crossBranchUniqueId);
                                                     }
                                                     return upgradeExecutionResults;
                                                 }
                                                 return upgradeUnit.Execute(Documents, ProgressReporter, QueueId);
                                             }))
            {
                //stamp each activity with the current upgrade version and code base version and add it to the results
                unitUpgradeExecutionResults.ForEach(activity => activity.UpgradeVersion = curentUpgradeUnit.GetType().GetAttribute<UpgradeAttribute>().CurrentVersionForUnit);
                // Overwrites whatever versions the unit put on its activities with the target
                // versions from its UpgradeAttribute.
                unitUpgradeExecutionResults.ForEach(activity => activity.UpgradeCodeBaseVersion = curentUpgradeUnit.GetType().GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit.ToString());
                upgradeResult.UpgradeActivities.AddRange(unitUpgradeExecutionResults);
                // Updated after each unit, so DateEnded ends at the last unit run; with no units
                // it stays unset.
                upgradeResult.DateEnded = DateTime.Now;

                //if error then fail convert process
                if (
                    unitUpgradeExecutionResults.Any(
                        unitActity => unitActity.ActivityIndicator == ActivityIndicator.Error))
                {
                    // The failing unit's activities are already in the result; later units are
                    // left unexecuted.
                    upgradeResult.Status = UpgradeResult.UpgradeResultStatus.Failure;
                    return upgradeResult;
                }
            }
            return upgradeResult;
        }

        private bool UnitLogicAlreadyExecuted(Guid crossBranchUniqueId)
        {
            var executedUnits = CallContext.GetData("executedUnits") as List<Guid>;
            return executedUnits != null && executedUnits.Contains(crossBranchUniqueId);
        }
    }
}
