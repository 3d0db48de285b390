namespace GalraNo.Interfaces.LabResultsEntry.Repository
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using GalraNo.Core.Logging;
    using GalraNo.Interfaces.LabResultsEntry.Contracts;

    /// <summary>
    /// The auto-match rules stored in the lab configuration file (ConfigMgr.ConfigFile, section
    /// "Lab Auto Match"). While no file is set, or the file cannot be read, the two built-in rules
    /// (ConfigMgr.GetDefaultAutoMatchPref) are given and the failure is logged.
    /// (Written for the holding tank, 146, which names it; its own source was not in the repo.)
    /// </summary>
    public class AutoMatchCriteriaFileRepository : IAutoMatchCriteriaRepository
    {
        private readonly ICoreLogger logger;

        public AutoMatchCriteriaFileRepository(ICoreLogger logger)
        {
            this.logger = logger;
        }

        public List<AutoMatchCriteria> GetAutoMatchCriteriaPreferences()
        {
            if (string.IsNullOrEmpty(ConfigMgr.ConfigFile))
            {
                return ConfigMgr.GetDefaultAutoMatchPref().Cast<AutoMatchCriteria>().ToList();
            }

            try
            {
                return ConfigMgr.GetAutoMatchPref().Cast<AutoMatchCriteria>().ToList();
            }
            catch (Exception ex)
            {
                if (logger != null)
                {
                    logger.Error("AutoMatchCriteriaFileRepository.GetAutoMatchCriteriaPreferences threw exception: " + ex);
                }
                return ConfigMgr.GetDefaultAutoMatchPref().Cast<AutoMatchCriteria>().ToList();
            }
        }
    }
}
