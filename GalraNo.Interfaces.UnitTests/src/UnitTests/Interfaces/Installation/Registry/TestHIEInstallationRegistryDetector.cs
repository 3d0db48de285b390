/*
 * Unit tests for the detector that decides whether an installation exists for a named environment
 * by reading one registry string through a mocked IRegistryHelper. Each case stubs
 * ReadStringFromKey for the expected key path, the detector's public key-name constant and an
 * empty default, then checks the boolean from HIEInstallationExistsFor. In the tested cases the
 * installation counts as present when the read succeeds with a non-empty value, and as absent on a
 * failed read or an empty value.
 */
using GalraNo.Interfaces.Installation.Contracts.Registry;
using GalraNo.Interfaces.Installation.Registry;
using GalraNo.Hie.Core;
using NUnit.Framework;
using Rhino.Mocks;
using System;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Registry
{
    [TestFixture]
    public class TestHIEInstallationRegistryDetector
    {
        private HIEInstallationRegistryDetector sut;
        private IRegistryHelper registryHelper;
        private string environment;

        [SetUp]
        public void SetUp()
        {
            registryHelper = MockRepository.GenerateMock<IRegistryHelper>();
            // The environment name becomes the last segment of the registry path.
            environment = "Grape";
            sut = new HIEInstallationRegistryDetector(registryHelper);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Registry_Helper_Throws_Exception()
        {
            sut = new HIEInstallationRegistryDetector(null);
        }

        [Test]
        public void Test_HIE_Installation_Exists_Returns_False_When_Installation_Doesnt_Exist_1()
        {
            //Given
            string expectedRegistryPath = GetExpectedRegistryPath(environment);
            // A failed read sets no ReadValue, and the detector must report false.
            registryHelper.Expect(r => r.ReadStringFromKey(expectedRegistryPath, HIEInstallationRegistryDetector.HIEGatewayInstallKeyName, string.Empty)).Return(GetFailureResult());

            //When
            bool result = sut.HIEInstallationExistsFor(environment);

            //Then
            Assert.IsFalse(result);
        }

        [Test]
        public void Test_HIE_Installation_Exists_Returns_False_When_Installation_Doesnt_Exist_2()
        {
            //Given
            string expectedRegistryPath = GetExpectedRegistryPath(environment);
            // A successful read that returns an empty value still means no installation.
            registryHelper.Expect(r => r.ReadStringFromKey(expectedRegistryPath, HIEInstallationRegistryDetector.HIEGatewayInstallKeyName, string.Empty)).Return(
                new RegistryResult() { Status = RegistryResultStatus.Success, ReadValue = string.Empty }
            );

            //When
            bool result = sut.HIEInstallationExistsFor(environment);

            //Then
            Assert.IsFalse(result);
        }


        [Test]
        public void Test_HIE_Installation_Exists_Returns_True_When_Installation_Exists()
        {
            //Given
            string expectedRegistryPath = GetExpectedRegistryPath(environment);
            // A successful read with a non-empty value is the only tested case that yields true.
            registryHelper.Expect(r => r.ReadStringFromKey(expectedRegistryPath, HIEInstallationRegistryDetector.HIEGatewayInstallKeyName, string.Empty)).Return(
                GetSuccessResult()
            );

            //When
            bool result = sut.HIEInstallationExistsFor(environment);

            //Then
            Assert.IsTrue(result);
        }

        /// <summary>
        /// Rebuilds the key the detector must query; if it differs, the stub is not matched and the
        /// canned result is not returned. On a 64-bit OS the Wow6432Node\ segment, the registry
        /// view that 32-bit programs use there, is inserted right after SOFTWARE\. The environment
        /// name ends the path, followed by a trailing backslash.
        /// </summary>
        private string GetExpectedRegistryPath(string environment)
        {
            return string.Format(@"HKEY_LOCAL_MACHINE\SOFTWARE\{0}GalraNo Healthcare\HIEGateway\{1}\", OsVersionManager.Is64BitOperatingSystem ? @"Wow6432Node\" : string.Empty ,environment);
        }

        private RegistryResult GetSuccessResult()
        {
            // Any non-empty value with Success status stands for an existing installation.
            return new RegistryResult()
            {
                ReadValue = "Willow",
                Status = RegistryResultStatus.Success
            };
        }

        private RegistryResult GetFailureResult()
        {
            return new RegistryResult()
            {
                Status = RegistryResultStatus.Failure
            };
        }
    }
}
