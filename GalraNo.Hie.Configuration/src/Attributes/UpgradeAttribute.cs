using System;

namespace GalraNo.Hie.Configuration.Attributes
{
    /// <summary>
    /// Attribute placed on objects that implement IUpgradeUnit
    /// It is intended to inform the UpgradeFramework what 
    /// Agents Config versions the unit should be applied to
    /// </summary>
    [AttributeUsage(AttributeTargets.Class, AllowMultiple=false)]
    public class UpgradeAttribute : Attribute
    {
        /// <summary>
        /// This constructor is used when the IUpgradeUnit only applies to Agents Config updates not IREM updates
        /// </summary>
        /// <param name="priorVersionForUnit"></param>
        /// <param name="currentVersionForUnit"></param>
        public UpgradeAttribute(double priorVersionForUnit, double currentVersionForUnit)
        {
            // This form leaves both code base versions as 0.0, so the unit is picked by the config
            // version numbers alone.
            CurrentVersionForUnit = currentVersionForUnit;
            PriorVersionForUnit = priorVersionForUnit;
            CurrentCodeBaseVersionForUnit = new Version();
            PriorCodeBaseVersionForUnit = new Version();

        }

        /// <summary>
        /// This constructor is used when the IUpgradeUnit only applies to Agents Config updates not IREM updates and has a new code base version
        /// </summary>
        /// <param name="priorCodeBaseVersionForUnit"></param>
        /// <param name="priorConfigVersionForUnit"></param>
        /// <param name="currentCodeBaseVersionForUnit"></param>
        /// <param name="currentConfigVersionForUnit"></param>
        public UpgradeAttribute(string sourceRelease, double sourceVersion, 
            string targetRelease, double targetVersion)
        {
            CurrentVersionForUnit = targetVersion;
            PriorVersionForUnit = sourceVersion;
            // The version strings must parse with System.Version, as in "2.1.0"; a malformed
            // string makes the attribute throw when it is read.
            CurrentCodeBaseVersionForUnit = new Version(targetRelease);
            PriorCodeBaseVersionForUnit = new Version(sourceRelease);
        }

        /// <summary>
        /// This constructor is used when the IUpgradeUnit only applies to Agents Config updates not IREM updates, has a new code base version and is only executed once
        /// </summary>        
        /// <param name="priorCodeBaseVersionForUnit"></param>
        /// <param name="priorConfigVersionForUnit"></param>
        /// <param name="currentCodeBaseVersionForUnit"></param>
        /// <param name="currentConfigVersionForUnit"></param>
        /// <param name="upgradeUniqueId"></param>
        public UpgradeAttribute(string priorCodeBaseVersionForUnit, double priorConfigVersionForUnit,
            string currentCodeBaseVersionForUnit, double currentConfigVersionForUnit, string upgradeUniqueId)
        {
            // The string must be a valid Guid. The id lets BaseUpgradeMgr skip this unit when
            // logic with the same id has already run.
            UpgradeUniqueId =new Guid(upgradeUniqueId);
            CurrentVersionForUnit = currentConfigVersionForUnit;
            PriorVersionForUnit = priorConfigVersionForUnit;
            CurrentCodeBaseVersionForUnit = new Version(currentCodeBaseVersionForUnit);
            PriorCodeBaseVersionForUnit = new Version(priorCodeBaseVersionForUnit);
        }


        /// <summary>
        /// This property tells the upgrade framework when to execute the upgrade unit.
        /// If an Agents Config file has a version equal to the PriorVersionForUnit then it is loaded.
        /// </summary>
        /// <summary>The form that names each version by a property.</summary>
        public UpgradeAttribute()
        {
            CurrentCodeBaseVersionForUnit = new Version();
            PriorCodeBaseVersionForUnit = new Version();
        }

        public string OldImplementationVersion
        {
            get { return PriorCodeBaseVersionForUnit.ToString(); }
            set { PriorCodeBaseVersionForUnit = new Version(value); }
        }

        public double OldConfigurationVersion
        {
            get { return PriorVersionForUnit; }
            set { PriorVersionForUnit = value; }
        }

        public string NewImplementationVersion
        {
            get { return CurrentCodeBaseVersionForUnit.ToString(); }
            set { CurrentCodeBaseVersionForUnit = new Version(value); }
        }

        public double NewConfigurationVersion
        {
            get { return CurrentVersionForUnit; }
            set { CurrentVersionForUnit = value; }
        }

        public string FromVersion
        {
            get { return OldImplementationVersion; }
            set { OldImplementationVersion = value; }
        }

        public double MinorFromVersion
        {
            get { return OldConfigurationVersion; }
            set { OldConfigurationVersion = value; }
        }

        public string ToVersion
        {
            get { return NewImplementationVersion; }
            set { NewImplementationVersion = value; }
        }

        public double MinorToVersion
        {
            get { return NewConfigurationVersion; }
            set { NewConfigurationVersion = value; }
        }

        public double CurrentVersionForUnit { get; private set; }

        /// <summary>
        /// This property tells the upgrade framework when to execute the upgrade unit.
        /// If an Agents Config file has a Code base version equal to the PriorCodeBaseVersionForUnit then it is loaded.
        /// </summary>
        public Version CurrentCodeBaseVersionForUnit { get; set; }


        /// <summary>
        /// This property is obsolete. Use UpgradeAttribute(string priorCodeBaseVersionForUnit, double priorConfigVersionForUnit, string currentCodeBaseVersionForUnit, double currentConfigVersionForUnit) constructor instead        
        /// </summary>
        public double PriorVersionForUnit { get; private set; }

        /// <summary>
        /// This property is supported by UpgradeAttribute(string priorCodeBaseVersionForUnit, double priorConfigVersionForUnit, string currentCodeBaseVersionForUnit, double currentConfigVersionForUnit) constructor
        /// </summary>
        public Version PriorCodeBaseVersionForUnit { get; set; }

        /// <summary>
        /// Describes desired changes
        /// </summary>
        public string Description { get; set; }

        /// <summary>
        /// Describes desired changes
        /// </summary>
        public string ChangeList { get; set; }

        /// <summary>
        /// This property is set by the constructor UpgradeAttribute(string priorCodeBaseVersionForUnit, double priorConfigVersionForUnit, string currentCodeBaseVersionForUnit, double currentConfigVersionForUnit, string upgradeUniqueId)            
        /// </summary>
        public Guid? UpgradeUniqueId { get; set; }
    }
}
