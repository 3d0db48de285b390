/*
 * Checks that the newest upgrade unit in the upgrade assembly targets the same iREM versions as
 * the document EZiREM builds for a database-backed agent. Before every test, SetUp creates the
 * agent, reads the code-base and minor versions from the UpgradeAttribute of the top-ranked unit,
 * and then reads version and minorVersion from the EZiREM root element. The two tests compare each
 * pair.
 */
using System;
using System.Linq;
using GalraNo.Interfaces.Common;
using System.Reflection;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.UnitTest;
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.Attributes;
using NUnit.Framework;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Interfaces.IREMUpgrade;

namespace GalraNo.Interfaces.UnitTests.Interfaces.IREMUpgrade
{
    [TestFixture]
    public class TestCurrentIREMVersion
    {
        private AgentInfo agentInfo;
        private double currentUpgradeIRemVersion;
        private Version currentUpgradeCodeBaseVersion;
        private double currentEZIRemIRemVersion;
        private Version currentEZIRemCodeBaseVersion;

        [SetUp]
        public void Init()
        {
            // SetAgentInfo must run first because SetMaxEZiREMVariables passes agentInfo to
            // EZiREM.
            SetAgentInfo();
            SetMaxUpgradeVariables();
            SetMaxEZiREMVariables();
        }

        private void SetAgentInfo()
        {
            LogWriter logWriter = null;
            agentInfo = new AgentInfo("TestAgentInfo", "noType", null,
                DBInfo.Instance.ConnectionString, logWriter);
        }

        private void SetMaxUpgradeVariables()
        {
            // Null here means no type both carried UpgradeAttribute and implemented IUpgradeUnit,
            // and the assert stops setup.
            IUpgradeUnit maxUpgradeUnit = GetMaxUpgradeUnit();
            Assert.IsNotNull(maxUpgradeUnit);

            currentUpgradeCodeBaseVersion =
                maxUpgradeUnit.GetType().GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit;
            currentUpgradeIRemVersion =
                maxUpgradeUnit.GetType().GetAttribute<UpgradeAttribute>().CurrentVersionForUnit;
        }

        private void SetMaxEZiREMVariables()
        {
            EZiREM ezIrem = new EZiREM(agentInfo);
            currentEZIRemCodeBaseVersion = new Version(ezIrem.DocumentElement.Attributes.GetNamedItem("version").Value);
            double.TryParse(ezIrem.DocumentElement.Attributes.GetNamedItem("minorVersion").Value, out currentEZIRemIRemVersion);
        }

        private IUpgradeUnit GetMaxUpgradeUnit()
        {
            // Ranks by code-base version first and minor version second, both descending. Units
            // tagged (5.6.5, 1.1) and (5.6.5, 1.2) yield the 1.2 unit, and a 5.6.6 unit would beat
            // both whatever its minor version. Only the winner is instantiated, and
            // Activator.CreateInstance needs a public parameterless constructor on it.
            return Assembly
                .GetAssembly(typeof(IREMUpgradeMgr))
                    .GetTypes()
                        .Where(t => t.HasAttribute<UpgradeAttribute>() && t.ImplementsInterface<IUpgradeUnit>())
                            .OrderByDescending(t => t.GetAttribute<UpgradeAttribute>().CurrentCodeBaseVersionForUnit)
                                .ThenByDescending(t => t.GetAttribute<UpgradeAttribute>().CurrentVersionForUnit)
                                    .Select(t => Activator.CreateInstance(t) as IUpgradeUnit).FirstOrDefault();
        }

        [TearDown]
        public void TearDown()
        {
            // Guarded because setup can fail before agentInfo is assigned.
            if (agentInfo != null)
            {
                agentInfo.Dispose();
                agentInfo = null;
            }
        }

        [Test]
        public void Test_Upgrades_Lead_To_Current_IREM_Version()
        {
            Assert.AreEqual(currentUpgradeIRemVersion, currentEZIRemIRemVersion);
        }

        [Test]
        public void Test_Upgrades_Lead_To_Current_CodeBase_Version()
        {
            Assert.AreEqual(currentUpgradeCodeBaseVersion, currentEZIRemCodeBaseVersion);
        }
    }
}
