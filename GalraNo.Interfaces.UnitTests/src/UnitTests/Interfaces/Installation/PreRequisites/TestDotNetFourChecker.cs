/*
 * Tests DotNetFourChecker, which reads the "Release" value under DotNetFourChecker.DotNetSubKey
 * through an injected IRegistryHelper and turns it into an OperationResult. A thrown exception, a
 * failed registry read and a rejected value all give Failure with a non-empty Error. One accepted
 * value gives Success. Each test gets a fresh mock and checker from SetUp.
 */
using System;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Registry;
using GalraNo.Interfaces.Installation.PreRequisites;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.PreRequisites
{
    [TestFixture]
    public class TestDotNetFourChecker
    {
        private DotNetFourChecker sut;
        private IRegistryHelper registryHelper;

        [SetUp]
        public void SetUp()
        {
            // A new mock for every test keeps the expectations of one test from answering calls in
            // another.
            registryHelper = MockRepository.GenerateMock<IRegistryHelper>();
            sut = new DotNetFourChecker(registryHelper);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Registry_Helper_Throws_Exception()
        {
            // The constructor must reject a null helper at once rather than fail later inside
            // CheckPreRequisites.
            sut = new DotNetFourChecker((IRegistryHelper)null);
        }

        [Test]
        public void Test_Check_Pre_Requisites_Handles_Unexpected_Exception()
        {
            // The stub answers only a call with exactly this key, value name and string.Empty
            // default. The thrown message must reach result.Error, which shows the checker catches
            // the exception instead of letting it escape.
            registryHelper.Expect(r => r.ReadStringFromKey(DotNetFourChecker.DotNetSubKey, "Release", string.Empty)).Throw(new Exception("SpellingBee"));

            OperationResult result = sut.CheckPreRequisites();
            Assert.AreEqual(OperationStatus.Failure, result.Status);
            Assert.IsTrue(result.Error.Contains("SpellingBee"));
        }

        [Test]
        public void Test_Check_Pre_Requisites_Returns_Failure_When_Registry_Helper_Returns_Error()
        {
            // A registry read that reports Failure must itself make the check fail, even though
            // ReadValue is set.
            RegistryResult readResult = new RegistryResult { Status = RegistryResultStatus.Failure, ReadValue = string.Empty };
            registryHelper.Expect(r => r.ReadStringFromKey(DotNetFourChecker.DotNetSubKey, "Release", string.Empty)).Return(readResult);

            OperationResult result = sut.CheckPreRequisites();
            Assert.AreEqual(OperationStatus.Failure, result.Status);
            Assert.IsNotEmpty(result.Error);
        }

        [Test]
        public void Test_Check_Pre_Requisites_Returns_Failure_When_Appropriate()
        {
            // A read that succeeds but returns 378758 must still fail. With the passing case
            // below, this brackets the accepted value range: 378758 is rejected and 379893 is
            // accepted.
            RegistryResult readResult = new RegistryResult { Status = RegistryResultStatus.Success, ReadValue = "378758" };
            registryHelper.Expect(r => r.ReadStringFromKey(DotNetFourChecker.DotNetSubKey, "Release", string.Empty)).Return(readResult);

            OperationResult result = sut.CheckPreRequisites();
            Assert.AreEqual(OperationStatus.Failure, result.Status);
            Assert.IsNotEmpty(result.Error);
        }

        [Test]
        public void Test_Check_Pre_Requisites()
        {
            // Only the status is asserted here; whatever Error holds on success is left unchecked.
            RegistryResult readResult = new RegistryResult { Status = RegistryResultStatus.Success, ReadValue = "379893" };
            registryHelper.Expect(r => r.ReadStringFromKey(DotNetFourChecker.DotNetSubKey, "Release", string.Empty)).Return(readResult);

            OperationResult result = sut.CheckPreRequisites();
            Assert.AreEqual(OperationStatus.Success, result.Status);
        }
    }
}
