using System;
using System.Linq;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.AgentsConfigUpgrade
{
    using System.Reflection;
    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Interfaces.AgentsConfigUpgrade;

    /// <summary>
    /// Asserts that all the upgrade units required for upgrading any Rosetta configuration to the latest supported version are in place.
    /// The tests in these cases are:
    ///     1.   According to the loader behavior (from version 5.8) returning from an upgrade units loader instance. This is the way 
    ///         the configuration manager loads the upgrade units.
    ///     2.   Using 'pure' reflection over the upgrade units assembly, to look for the Upgrade attribute and the IUpgradeUnit interface.
    /// In both cases, the latest (greatest version) upgrade unit should be the same.
    /// </summary>
    [TestFixture]
    public class TestUpgradeUnitsChain
    {
       
        IUpgradeUnit latestLoaderUpgradeUnit;
        IUpgradeUnit latestReflectionUpgradeUnit;

        [SetUp]
        public void SetUp()
        {
            // SetUp runs before every test, so both lookups are redone and build new unit
            // instances each time.
            latestLoaderUpgradeUnit = GetLatestUpgradeUnitAccordingToLoader();
            latestReflectionUpgradeUnit = GetLatestUpgradeUnitFromReflection();
        }

        [Test]
        public void Test_Agents_Config_Upgrade_Units_Lead_To_Latest_Version()
        {
            var loaderBasedUpgradeUnitVersion = GetUpgradeUnitVersion(latestLoaderUpgradeUnit);
            var loaderBasedUpgradeUnitMinorVersion = GetUpgradeUnitMinorVersion(latestLoaderUpgradeUnit);

            var reflectionBasedUpgradeUnitVersion = GetUpgradeUnitVersion(latestReflectionUpgradeUnit);
            var reflectionBasedUpgradeUnitMinorVersion = GetUpgradeUnitMinorVersion(latestReflectionUpgradeUnit);

            // Both version loaded with the loader or extracted with the reflection process
            // should be eqaul
            Assert.AreEqual(loaderBasedUpgradeUnitVersion, reflectionBasedUpgradeUnitVersion);
            // Both parts must match. Units with the same code base version can still differ by
            // minor version.
            Assert.AreEqual(loaderBasedUpgradeUnitMinorVersion, reflectionBasedUpgradeUnitMinorVersion);
        }

        /// <summary>
        /// Uses the upgrade units loader to look for the upgrade unit with the greatest version.
        /// </summary>
        /// <returns>The latest upgrade unit as IUpgradeUnit.</returns>
        private IUpgradeUnit GetLatestUpgradeUnitAccordingToLoader()
        {
            IRemUpgradeUnitLoader upgradeUnitsLoader = new IRemUpgradeUnitLoader(typeof(AgentsConfigUpgradeMgr).Assembly);
            // Loads units starting from base version 5.7. Last() takes the final unit in the
            // loader's order and throws when the loader returns none.
            var upgradeUnits = upgradeUnitsLoader.LoadUpgradeUnits(0, new Version(5, 7)); // Base version from 5.7
            return upgradeUnits.Last();
        }

        /// <summary>
        /// Gets the latest upgrade unit using reflection based on an assembly, sorting ascending by the
        /// assembly version, and using the unit minor version as tie-breaker. The latest will then be the last
        /// in the ordered list.
        /// </summary>
        /// <returns>The upgrade unit with the latest version.</returns>
        private IUpgradeUnit GetLatestUpgradeUnitFromReflection()
        {
            // Sorts by code base version, then minor version as a tie-breaker. For example, (5.8,
            // 0.2), (5.8, 0.3), (5.9, 0.1) ends with (5.9, 0.1).
            var upgradeUnitsList =  typeof(AgentsConfigUpgradeMgr).Assembly.GetTypes()
                            .Where(t => t.HasAttribute<UpgradeAttribute>() && t.ImplementsInterface<IUpgradeUnit>())
                            .OrderBy(t => t.GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit)
                            .ThenBy(t => t.GetAttribute<UpgradeAttribute>().CurrentVersionForUnit)
                            .Select(t => Activator.CreateInstance(t) as IUpgradeUnit);
            // Returns null when no type has both the attribute and the interface.
            return upgradeUnitsList.LastOrDefault();
        }

        private Version GetUpgradeUnitVersion(IUpgradeUnit upgradeUnit)
        {
            UpgradeAttribute attr = GetUpgradeUnitAttribute(upgradeUnit);
            return attr.CurrentCodeBaseVersionForUnit;
        }

        private double GetUpgradeUnitMinorVersion(IUpgradeUnit upgradeUnit)
        {
            UpgradeAttribute attr = GetUpgradeUnitAttribute(upgradeUnit);
            return attr.CurrentVersionForUnit;
        }

        private UpgradeAttribute GetUpgradeUnitAttribute(IUpgradeUnit upgradeUnit)
        {
            // Passing true also returns attributes inherited from base classes.
            object[] attributes = upgradeUnit.GetType().GetCustomAttributes(true);
            // Returns null when the type has no UpgradeAttribute. Reading its version then throws.
            return Array.Find(attributes, a => a is UpgradeAttribute) as UpgradeAttribute;
        }
    }
}
