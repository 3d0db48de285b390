/*
 * Checks only that the QualityReportingAgentParameterBuilder constructor throws
 * ArgumentNullException when given null.
 */
using System;
using GalraNo.Interfaces.QueueManager.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing;
using GalraNo.Interfaces.QueueManager.Contracts.BatchProcessing.QualityReporting;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BatchProcessing
{
    [TestFixture]
    public class TestQualityReportingAgentParameterBuilder
    {
        [Test]
        [ExpectedException(typeof(ArgumentNullException))]
        public void Test_Null_Agent_Factory_Throws_Exception()
        {
            // The new object is discarded, and the test passes only if the exception is thrown.
            new QualityReportingAgentParameterBuilder(null);
        }
    }
}
