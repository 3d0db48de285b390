/*
 * Tests PreRequisiteChecker, which wraps a list of IPreRequisiteChecker instances and calls
 * CheckPreRequisites on each one. The combined result is Success only when every inner check
 * succeeds, or when the list is empty. Otherwise it is Failure, and Error joins the failing
 * messages in list order, each followed by "\r\n". SetUp rebuilds three fresh mocks and a new
 * checker before every test, and each test gives every mock its own return value.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.PreRequisites;
using GalraNo.Interfaces.Installation.Core;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.PreRequisites
{
    [TestFixture]
    public class TestPreRequisiteChecker
    {
        private PreRequisiteChecker sut;
        /// <summary>
        /// Kept as a field so tests can index individual mocks and set what each one returns.
        /// </summary>
        private List<IPreRequisiteChecker> preRequisites;

        [SetUp]
        public void SetUp()
        {
            BuildPreRequisiteList();

            sut = new PreRequisiteChecker(preRequisites);
        }

        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_List_Throws_Exception()
        {
            // The constructor rejects a null list with ArgumentNullException, while an empty list
            // is accepted.
            sut = new PreRequisiteChecker(null);
        }

        [Test]
        public void Test_Check_Pre_Requisites_Returns_Success_With_Blank_List()
        {
            // With no prerequisites to run, the result defaults to Success rather than Failure.
            sut = new PreRequisiteChecker(new List<IPreRequisiteChecker>());
            OperationResult result = sut.CheckPreRequisites();
            Assert.AreEqual(OperationStatus.Success, result.Status);
        }

        [Test]
        public void Test_Check_Pre_Requisites_Returns_Failure_When_Anything_Fails()
        {
            preRequisites[0].Expect(p => p.CheckPreRequisites()).Return(new OperationResult{Status = OperationStatus.Success});
            preRequisites[1].Expect(p => p.CheckPreRequisites()).Return(new OperationResult { Status = OperationStatus.Success });
            // Only the third check fails, so Error holds just its message plus "\r\n". The literal
            // "\r\n" in the assertion pins a carriage return and line feed, not whatever the
            // platform newline is.
            preRequisites[2].Expect(p => p.CheckPreRequisites()).Return(new OperationResult { Status = OperationStatus.Failure, Error = "This is bad" });

            OperationResult result = sut.CheckPreRequisites();
            Assert.AreEqual(OperationStatus.Failure, result.Status);
            Assert.AreEqual("This is bad\r\n", result.Error);
        }

        [Test]
        public void Test_Check_Pre_Requisites_With_Multiple_Failures()
        {
            // Two failures around a success: the messages are joined in list order, and the
            // passing check adds nothing. This gives "The first problem.\r\nThis is bad\r\n".
            preRequisites[0].Expect(p => p.CheckPreRequisites()).Return(new OperationResult { Status = OperationStatus.Failure, Error = "The first problem." });
            preRequisites[1].Expect(p => p.CheckPreRequisites()).Return(new OperationResult { Status = OperationStatus.Success });
            preRequisites[2].Expect(p => p.CheckPreRequisites()).Return(new OperationResult { Status = OperationStatus.Failure, Error = "This is bad" });

            OperationResult result = sut.CheckPreRequisites();
            Assert.AreEqual(OperationStatus.Failure, result.Status);
            Assert.AreEqual("The first problem.\r\nThis is bad\r\n", result.Error);
        }

        [Test]
        public void Test_Check_Pre_Requisites_When_Everything_Succeeds()
        {
            preRequisites[0].Expect(p => p.CheckPreRequisites()).Return(new OperationResult { Status = OperationStatus.Success });
            preRequisites[1].Expect(p => p.CheckPreRequisites()).Return(new OperationResult { Status = OperationStatus.Success });
            preRequisites[2].Expect(p => p.CheckPreRequisites()).Return(new OperationResult { Status = OperationStatus.Success });

            // Only the status is asserted here, so the content of Error on full success is left
            // unchecked.
            OperationResult result = sut.CheckPreRequisites();
            Assert.AreEqual(OperationStatus.Success, result.Status);
        }


        private void BuildPreRequisiteList()
        {
            // Three separate mocks, so each position in the list can be given a different result.
            preRequisites = new List<IPreRequisiteChecker> { MockRepository.GenerateMock<IPreRequisiteChecker>(), 
                                                             MockRepository.GenerateMock<IPreRequisiteChecker>(), 
                                                             MockRepository.GenerateMock<IPreRequisiteChecker>()};
        }
    }
}
