/*
 * Checks that RosettaInstallConfigHelper.UpdateConfigFromCommandLineArgs copies
 * CommandLineResult.SupportMode into RosettaInstallConfiguration.IsInSupportMode, with one test
 * for each boolean value.
 */
using GalraNo.Interfaces.Installation.CommandLine;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Helpers
{
    [TestFixture]
    public class TestRosettaInstallConfigHelper
    {
        [Test]
        public void Test_Update_Config_From_Command_Line_Args_When_Support_Mode_Is_False()
        {
            // A freshly constructed configuration is used, so this case checks the end value and
            // cannot tell a copied false from the constructor's own default.
            var config = new RosettaInstallConfiguration();
            var commandLineResult = new CommandLineResult();
            commandLineResult.SupportMode = false;

            RosettaInstallConfigHelper.UpdateConfigFromCommandLineArgs(config, commandLineResult);

            Assert.AreEqual(false, config.IsInSupportMode);
        }

        [Test]
        public void Test_Update_Config_From_Command_Line_Args_When_Support_Mode_Is_True()
        {
            // Setting true is the case that proves the flag actually flows from the command-line
            // result into the configuration.
            var config = new RosettaInstallConfiguration();
            var commandLineResult = new CommandLineResult();
            commandLineResult.SupportMode = true;

            RosettaInstallConfigHelper.UpdateConfigFromCommandLineArgs(config, commandLineResult);

            Assert.AreEqual(true, config.IsInSupportMode);
        }
    }
}
