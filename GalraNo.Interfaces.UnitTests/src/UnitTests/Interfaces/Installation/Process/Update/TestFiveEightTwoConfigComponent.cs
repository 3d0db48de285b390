/*
 * Unit tests for FiveEightTwoConfigComponent, an update step that, when the starting config
 * version is the two-part 5.8, takes major, minor and build from the starting assembly version,
 * writes that version into the config document and saves it. When the config version already has a
 * build part, the step only reports progress and succeeds. SetUp builds a fresh configuration and
 * Rhino Mocks fakes for the version factory and both repositories. Each Execute test follows one
 * order: CreateSut, LoadConfiguration, subscribe to ProgressChanged, then Execute, and then it
 * checks the returned status, the calls made on the mocks and the version left on the
 * configuration.
 */
using System;
using System.Xml.Linq;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.FileSystem;
using GalraNo.Interfaces.Installation.Contracts.RosettaConfig;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.Installation.Process.Update;
using GalraNo.Hie.Configuration.Versioning;

using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Update {
    [TestFixture]
    public class TestFiveEightTwoConfigComponent {

        /// <summary>
        /// Built only by CreateSut, so a test can replace a dependency, for example with null,
        /// before the constructor sees it.
        /// </summary>
        private FiveEightTwoConfigComponent sut;
        private IRosettaConfigVersionRepositoryFactory versionFactory;
        private IVersionedDocumentRepository versionRepository;
        private IXDocumentRepository documentRepository;
        /// <summary>
        /// Records each ProgressChanged event; every Execute test asserts that at least one was
        /// raised.
        /// </summary>
        private ProgressHelper progressHelper;
        private RosettaInstallConfiguration configuration;

        /// <summary>
        /// Only a fake root to feed ConfigFileHelper; nothing touches the disk because loading and
        /// saving go through the mocked document repository.
        /// </summary>
        private string configPath = @"a:\";
        private string expectedFullConfigPath;
        /// <summary>
        /// This one instance links the chain: Load returns it, the factory expects it, and the Save
        /// assertions check for the same object.
        /// </summary>
        private XDocument configFile = new XDocument();

        [SetUp]
        public void SetUp() {
            // Rebuilt before every test, so StartConfigVersion values changed by one test cannot
            // leak into the next.
            configuration = new RosettaInstallConfiguration() {
                InstallPath = configPath
            };
            // Derived with the same helper the tests compare against, so the Load expectation and
            // the Save assertions use the exact path string.
            expectedFullConfigPath = ConfigFileHelper.CreateFullConfigPath( configuration.InstallPath );
            versionFactory = MockRepository.GenerateMock<IRosettaConfigVersionRepositoryFactory>();
            versionRepository = MockRepository.GenerateMock<IVersionedDocumentRepository>();
            documentRepository = MockRepository.GenerateMock<IXDocumentRepository>();

            // Both expectations act as stubs. The mocks are never verified as a whole, so a test
            // that never loads the document still passes, and when a load does happen it returns
            // configFile.
            documentRepository.Expect( d => d.Load( expectedFullConfigPath ) ).Return( configFile );
            versionFactory.Expect( f => f.GetRosettaConfigVersionRepository( configFile ) )
                          .Return( versionRepository );

            // A new instance per test keeps event counts from earlier tests out of the count > 0
            // checks.
            progressHelper = new ProgressHelper();
        }

        [Test]
        [ExpectedException( typeof( ArgumentNullException ) )]
        public void Test_Null_Version_Factory_Throws_Exception() {
            // Set before CreateSut, so the constructor receives null and must throw
            // ArgumentNullException for the test to pass.
            versionFactory = null;
            CreateSut();
        }

        [Test]
        [ExpectedException( typeof( ArgumentNullException ) )]
        public void Test_Null_Document_Repository_Throws_Exception() {
            documentRepository = null;
            CreateSut();
        }

        /// <summary>
        /// A three-part config version means the step has nothing to do: Execute still succeeds and
        /// reports progress, but sets no version, saves nothing and leaves StartConfigVersion as it
        /// was.
        /// </summary>
        [Test]
        public void Test_Execute_Returns_When_Config_Version_Is_583() {
            var expectedVersion = new Version( 5, 8, 3 );
            configuration.StartConfigVersion = expectedVersion;
            CreateSut();
            sut.LoadConfiguration( configuration );
            // Subscribed after LoadConfiguration and before Execute, so only events raised during
            // Execute are counted.
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();

            Assert.AreEqual( result.Status, OperationStatus.Success );
            // Arg.Is.Anything makes any call at all fail the assertion, whatever the argument.
            versionRepository.AssertWasNotCalled( v => v.SetCodebaseVersion( Arg<Version>.Is.Anything ) );
            documentRepository.AssertWasNotCalled( d => d.Save( Arg<XDocument>.Is.Anything, Arg<string>.Is.Anything ) );
            Assert.AreEqual( expectedVersion, configuration.StartConfigVersion );
            Assert.IsTrue( progressHelper.EventCalls.Count > 0 );
        }

        [Test]
        public void Test_Execute_Returns_When_Config_Version_Is_582() {
            var expectedVersion = new Version( 5, 8, 2 );
            configuration.StartConfigVersion = expectedVersion;
            CreateSut();
            sut.LoadConfiguration( configuration );
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();

            Assert.AreEqual( result.Status, OperationStatus.Success );
            versionRepository.AssertWasNotCalled( v => v.SetCodebaseVersion( Arg<Version>.Is.Anything ) );
            documentRepository.AssertWasNotCalled( d => d.Save( Arg<XDocument>.Is.Anything, Arg<string>.Is.Anything ) );
            Assert.AreEqual( expectedVersion, configuration.StartConfigVersion );
            Assert.IsTrue( progressHelper.EventCalls.Count > 0 );
        }

        [Test]
        public void Test_Execute_Returns_When_Config_Version_Is_581() {
            var expectedVersion = new Version( 5, 8, 1 );
            configuration.StartConfigVersion = expectedVersion;
            CreateSut();
            sut.LoadConfiguration( configuration );
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();

            Assert.AreEqual( result.Status, OperationStatus.Success );
            versionRepository.AssertWasNotCalled( v => v.SetCodebaseVersion( Arg<Version>.Is.Anything ) );
            documentRepository.AssertWasNotCalled( d => d.Save( Arg<XDocument>.Is.Anything, Arg<string>.Is.Anything ) );
            Assert.AreEqual( expectedVersion, configuration.StartConfigVersion );
            Assert.IsTrue( progressHelper.EventCalls.Count > 0 );
        }

        [Test]
        public void Test_Execute_Returns_When_Config_Version_Is_580() {
            var expectedVersion = new Version( 5, 8, 0 );
            configuration.StartConfigVersion = expectedVersion;
            CreateSut();
            sut.LoadConfiguration( configuration );
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();

            Assert.AreEqual( result.Status, OperationStatus.Success );
            versionRepository.AssertWasNotCalled( v => v.SetCodebaseVersion( Arg<Version>.Is.Anything ) );
            documentRepository.AssertWasNotCalled( d => d.Save( Arg<XDocument>.Is.Anything, Arg<string>.Is.Anything ) );
            Assert.AreEqual( expectedVersion, configuration.StartConfigVersion );
            Assert.IsTrue( progressHelper.EventCalls.Count > 0 );
        }

        [Test]
        public void Test_Execute_When_Config_Version_Is_58_And_Assembly_Version_Is_580() {

            var assemblyVersion = new Version( 5, 8, 0, 9 );
            var configVersion = new Version( 5, 8 );
            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = configVersion;
            var expectedVersion = new Version( 5, 8, 0 );
            CreateSut();
            sut.LoadConfiguration( configuration );
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();

            Assert.AreEqual( result.Status, OperationStatus.Success );
            versionRepository.AssertWasCalled( v => v.SetCodebaseVersion( expectedVersion ) );
            // The save must use the same document instance that was loaded and the path built in
            // SetUp.
            documentRepository.AssertWasCalled( d => d.Save( configFile, expectedFullConfigPath ) );
            // The configuration object is updated in place, so later steps see the three-part
            // version.
            Assert.AreEqual( expectedVersion, configuration.StartConfigVersion );
            Assert.IsTrue( progressHelper.EventCalls.Count > 0 );
        }

        [Test]
        public void Test_Execute_When_Config_Version_Is_58_And_Assembly_Version_Is_581() {

            var assemblyVersion = new Version( 5, 8, 1, 56 );
            var configVersion = new Version( 5, 8 );
            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = configVersion;
            var expectedVersion = new Version( 5, 8, 1 );
            CreateSut();
            sut.LoadConfiguration( configuration );
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();

            Assert.AreEqual( result.Status, OperationStatus.Success );
            versionRepository.AssertWasCalled( v => v.SetCodebaseVersion( expectedVersion ) );
            documentRepository.AssertWasCalled( d => d.Save( configFile, expectedFullConfigPath ) );
            Assert.AreEqual( expectedVersion, configuration.StartConfigVersion );
            Assert.IsTrue( progressHelper.EventCalls.Count > 0 );
        }

        [Test]
        public void Test_Execute_When_Config_Version_Is_58_And_Assembly_Version_Is_582() {

            var assemblyVersion = new Version( 5, 8, 2, 33 );
            var configVersion = new Version( 5, 8 );
            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = configVersion;
            var expectedVersion = new Version( 5, 8, 2 );
            CreateSut();
            sut.LoadConfiguration( configuration );
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();

            Assert.AreEqual( result.Status, OperationStatus.Success );
            versionRepository.AssertWasCalled( v => v.SetCodebaseVersion( expectedVersion ) );
            documentRepository.AssertWasCalled( d => d.Save( configFile, expectedFullConfigPath ) );
            Assert.AreEqual( expectedVersion, configuration.StartConfigVersion );
            Assert.IsTrue( progressHelper.EventCalls.Count > 0 );
        }

        [Test]
        public void Test_Execute_When_Config_Version_Is_58_And_Assembly_Version_Is_583() {

            var assemblyVersion = new Version( 5, 8, 3, 81 );
            var configVersion = new Version( 5, 8 );
            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = configVersion;
            var expectedVersion = new Version( 5, 8, 3 );
            CreateSut();
            sut.LoadConfiguration( configuration );
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();

            Assert.AreEqual( result.Status, OperationStatus.Success );
            versionRepository.AssertWasCalled( v => v.SetCodebaseVersion( expectedVersion ) );
            documentRepository.AssertWasCalled( d => d.Save( configFile, expectedFullConfigPath ) );
            Assert.AreEqual( expectedVersion, configuration.StartConfigVersion );
            Assert.IsTrue( progressHelper.EventCalls.Count > 0 );
        }

        /// <summary>
        /// Checks that a failure while setting the version is caught and turned into a Fail result
        /// instead of escaping Execute.
        /// </summary>
        [Test]
        public void Test_Execute_Handles_Unexpected_Exception() {

            var assemblyVersion = new Version( 5, 8, 2, 56 );
            var configVersion = new Version( 5, 8 );
            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = configVersion;
            var expectedVersion = new Version( 5, 8, 2 );
            versionRepository.Expect( v => v.SetCodebaseVersion( expectedVersion ) )
                             .Throw( new Exception( "New Mexico" ) );

            CreateSut();
            sut.LoadConfiguration( configuration );
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();

            Assert.AreEqual( result.Status, OperationStatus.Fail );
            // The error text must carry both the fixed "Error Synching" wording and the thrown
            // exception's message.
            Assert.IsTrue( result.Error.Contains( "Error Synching" ) );
            Assert.IsTrue( result.Error.Contains( "New Mexico" ) );
            versionRepository.AssertWasCalled( v => v.SetCodebaseVersion( Arg<Version>.Is.Equal( expectedVersion ) ) );
            // Save must not happen after the version update fails, so the document on disk stays
            // as it was.
            documentRepository.AssertWasNotCalled( d => d.Save( Arg<XDocument>.Is.Anything, Arg<string>.Is.Anything ) );
            Assert.IsTrue( progressHelper.EventCalls.Count > 0 );
        }

        [Test]
        public void Test_Revert() {

            var assemblyVersion = new Version( 5, 8, 2, 56 );
            var configVersion = new Version( 5, 8 );
            configuration.StartAssemblyVersion = assemblyVersion;
            configuration.StartConfigVersion = configVersion;
            var expectedVersion = new Version( 5, 8, 2 );
            versionRepository.Expect( v => v.SetCodebaseVersion( expectedVersion ) )
                             .Throw( new Exception( "New Mexico" ) );

            CreateSut();
            sut.LoadConfiguration( configuration );
            sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
            var result = sut.Execute();
            // Overwrites the failed Execute result, so the assertion below checks Revert alone.
            result = sut.Revert();

            Assert.AreEqual( result.Status, OperationStatus.Success );

        }

        /// <summary>
        /// Reads the fields when called, so any dependency a test sets to null beforehand reaches
        /// the constructor.
        /// </summary>
        private void CreateSut() {
            sut = new FiveEightTwoConfigComponent( versionFactory, documentRepository );
        }
    }
}
