/*
 * Upgrades an agents config file. The constructor loads the file through
 * AgentsConfigDocumentRepository into Documents, and the base class runs the upgrade units over
 * them. PostUpgradeProcessing then writes the documents back to their paths when any activity was
 * recorded.
 */
using System;
using System.ComponentModel;
using System.Linq;
using System.Reflection;
using GalraNo.Hie.Core.Extensions;

namespace GalraNo.Hie.Configuration
{
    /// <summary>
    ///     This class handles the upgrade process for AgentsConfig documents
    /// </summary>
    public class BaseAgentsConfigUpgradeMgr : BaseUpgradeMgr
    {
        protected readonly string agentsConfigPath;
        private readonly IDocumentRepository documentRepository;

        protected BaseAgentsConfigUpgradeMgr(string agentsConfigPath, Assembly assembly,BackgroundWorker backgroundWorker)
            :base(assembly,backgroundWorker,new IRemUpgradeUnitLoader(assembly))
        {
            if (agentsConfigPath == null)
            {
                throw new ArgumentNullException("agentsConfig");
            }
            this.agentsConfigPath = agentsConfigPath;
            // Load is a deferred iterator, so the ToList that follows is what actually reads the
            // file; a missing or unreadable path throws here, during construction.
            documentRepository = new AgentsConfigDocumentRepository();
            //load documents
            Documents = documentRepository.Load(agentsConfigPath).ToList();
        }

        protected override void PreUpgradeProcessing()
        {
        }

        /// <summary>
        /// With no activities nothing is saved, and the status is left as UpgradeInternal set it.
        /// </summary>
        protected override void PostUpgradeProcessing(UpgradeResult upgradeResult)
        {
            //stamp upgraded to values
            if (upgradeResult.UpgradeActivities.Count > 0)
            {
                upgradeResult.UpgradedToCodeBase = upgradeResult.UpgradeActivities.Last().UpgradeCodeBaseVersion;
                upgradeResult.UpgradedToVersion = upgradeResult.UpgradeActivities.Last().UpgradeVersion;
                //save docs
                documentRepository.Save(Documents);
                //set status
                SetStatusFromUpgradeActivities(upgradeResult);
            }
        }
    }
}
