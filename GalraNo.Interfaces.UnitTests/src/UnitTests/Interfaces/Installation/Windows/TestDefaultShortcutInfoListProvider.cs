/*
 * Checks how DefaultShortcutInfoListProvider builds desktop shortcuts from an install
 * configuration. SetUp creates a Rhino Mocks folder provider that returns a fixed desktop path,
 * and builds a configuration from the fixed server, database, instance and install path fields.
 * The expected executable and shortcut paths are composed from those same fields. The constructor
 * test checks that a null provider is refused.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Windows;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Windows
{
    [TestFixture]
    public class TestDefaultShortcutInfoListProvider
    {
        private DefaultShortcutInfoListProvider sut;
        private ISpecialFolderProvider specialFolderProvider;

        /// <summary>
        /// These values only feed the expected paths; the backslash-joined results below show how
        /// the provider combines them.
        /// </summary>
        private string desktopPath = @"f:\r";
        private string installPath = @"x:\peg";
        private string databaseServer = "servrx";
        private string databaseName = "namer";
        private int instanceNumber = 5;
        private RosettaInstallConfiguration configuration;

        [SetUp]
        public void SetUp()
        {
            specialFolderProvider = MockRepository.GenerateMock<ISpecialFolderProvider>();

            configuration = new RosettaInstallConfiguration()
            {
                DatabaseConnection = new DatabaseConnectionInfo()
                {
                    Server = databaseServer,
                    Database = databaseName,
                },
                InstanceNumber = instanceNumber,
                InstallPath = installPath
            };

            // Sets up the canned desktop path that GetShortcutInfoList reads. No test here
            // verifies the expectation, so it only acts as a stub.
            specialFolderProvider.Expect(s => s.GetDesktopPathForCurrentUser()).Return(desktopPath);

            sut = new DefaultShortcutInfoListProvider(specialFolderProvider);
        }

        /// <summary>
        /// Passes only if the constructor itself throws ArgumentNullException; SetUp has already
        /// built a valid sut, which this call replaces.
        /// </summary>
        [Test, ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Special_Folder_Provider_Throws_Exception()
        {
            sut = new DefaultShortcutInfoListProvider(null);
        }

        [Test]
        public void Test_Get_Shortcut_Info_List()
        {

            // act
            var result = sut.GetShortcutInfoList(configuration);

            // assert
            Assert.AreEqual(result.Count, 2);
            // Order matters: entry 0 is the management console and entry 1 the network update
            // tool. Each executable path is the install path plus the file name, for example
            // x:\peg\RosettaManagementConsole.exe.
            Assert.AreEqual(result[0].ExecutablePath, @"x:\peg\RosettaManagementConsole.exe");
            // The shortcut path is the desktop path, then server.database.instance, then a suffix
            // for the tool. Here that gives f:\r\servrx.namer.5 - RMC.lnk.
            Assert.AreEqual(result[0].ShortcutFilePath, @"f:\r\" + databaseServer + "." + databaseName + ".5 - RMC.lnk");
            Assert.AreEqual(result[1].ExecutablePath, @"x:\peg\RosettaNetworkUpdate.exe");
            Assert.AreEqual(result[1].ShortcutFilePath, @"f:\r\" + databaseServer + "." + databaseName + ".5 - RNU.lnk");
        }
    }
}
