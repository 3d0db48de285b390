using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.BusinessLogic;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.Contracts.UI;
using GalraNo.Core.Logging;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.BusinessLogic
{
    [TestFixture]
    public class TestReprocessBusinessLogic
    {
        /// <summary>
        /// Not created in SetUp; each test builds it after setting up the fields it passes in.
        /// </summary>
        private ReprocessBusinessLogic sut;
        private IMessageProcessor messageProcessor;
        private ICoreLogger logger;
        private IProgressReporter progressReporter;

        [SetUp]
        public void SetUp()
        {
            // GenerateMock gives a dynamic mock, so calls without an Expect setup return default
            // values instead of failing; Test_Progress_Reporting relies on this for
            // ProcessMessage.
            messageProcessor = MockRepository.GenerateMock<IMessageProcessor>();
            logger = MockRepository.GenerateMock<ICoreLogger>();
            progressReporter = MockRepository.GenerateMock<IProgressReporter>();
        }

        [Test]
        [ExpectedException(ExpectedException = typeof(ArgumentNullException))]
        public void Test_Null_Logger_Throws_Exception()
        {
            // The field is nulled before construction so the constructor receives null; the fresh
            // mock from SetUp is discarded.
            logger = null;
            sut = new ReprocessBusinessLogic(logger, messageProcessor);
        }

        [Test]
        [ExpectedException(ExpectedException = typeof(ArgumentNullException))]
        public void Test_Null_Message_Processor_Throws_Exception()
        {
            messageProcessor = null;
            sut = new ReprocessBusinessLogic(logger, messageProcessor);
        }

        [Test]
        [ExpectedException(ExpectedException = typeof(ArgumentNullException))]
        public void Test_Reprocess_Throws_Exception_With_Null_List()
        {
            sut = new ReprocessBusinessLogic(logger, messageProcessor);
            // Construction succeeds with both mocks, so the expected exception can only come from
            // the null list passed to Reprocess.
            sut.Reprocess(null);
        }

        [Test]
        public void Test_Get_Valid_Message_Ids()
        {
            var messageList = new List<IMessage>();
            // Of the three states, only the Unknown entry "002" is expected back, so Processed and
            // Pending entries must be filtered out.
            messageList.Add(MessageTestHelper.GetMessage("001", QueueEntryState.State.Processed));
            messageList.Add(MessageTestHelper.GetMessage("002", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("003", QueueEntryState.State.Pending));
            sut = new ReprocessBusinessLogic(logger, messageProcessor);
            List<string> messageIds = sut.GetValidQueueIds(messageList);
            Assert.AreEqual(1, messageIds.Count);
            Assert.AreEqual("002", messageIds[0]);
        }

        [Test]
        public void Test_Progress_Reporting()
        {
            var messageList = new List<IMessage>();
            messageList.Add(MessageTestHelper.GetMessage("001", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("002", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("003", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("004", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("005", QueueEntryState.State.Unknown));

            sut = new ReprocessBusinessLogic(logger, messageProcessor);
            // The reporter is assigned as a property after construction rather than passed to the
            // constructor.
            sut.ProgressReporter = progressReporter;
            sut.Reprocess(messageList);

            // Reset and SetAsComplete are each checked only for having been called, not for their
            // order relative to UpdateProgress.
            progressReporter.AssertWasCalled(p => p.Reset());
            progressReporter.AssertWasCalled(p => p.SetAsComplete());
            // Each element holds the argument array of one UpdateProgress call, so arguments[i][0]
            // is the value passed on the (i+1)th call.
            var arguments = progressReporter.GetArgumentsForCallsMadeOn(p => p.UpdateProgress(Arg<int>.Is.Anything));
            Assert.AreEqual(5, arguments.Count);
            // One call per message with a running percentage: after message k of 5 the value is k
            // * 100 / 5, giving 20, 40, 60, 80 and 100.
            Assert.AreEqual(20, arguments[0][0]);
            Assert.AreEqual(40, arguments[1][0]);
            Assert.AreEqual(60, arguments[2][0]);
            Assert.AreEqual(80, arguments[3][0]);
            Assert.AreEqual(100, arguments[4][0]);
        }

        [Test]
        public void Test_Reprocess()
        {
            var messageList = new List<IMessage>();
            messageList.Add(MessageTestHelper.GetMessage("001", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("002", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("003", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("004", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("005", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("006", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("007", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("008", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("009", QueueEntryState.State.Unknown));
            messageList.Add(MessageTestHelper.GetMessage("010", QueueEntryState.State.Unknown));

            // Each id gets exactly one scripted result: "001" Rebuilt, "002" and "003" Held, "004"
            // to "006" Skipped, and "007" to "010" Success.
            messageProcessor
                .Expect(m => m.ProcessMessage("001"))
                .Return(MessageProcessResult.Rebuilt)
                .Repeat.Once();
            messageProcessor
                .Expect(m => m.ProcessMessage("002"))
                .Return(MessageProcessResult.Held)
                .Repeat.Once();
            messageProcessor
                .Expect(m => m.ProcessMessage("003"))
                .Return(MessageProcessResult.Held)
                .Repeat.Once();
            messageProcessor
                .Expect(m => m.ProcessMessage("004"))
                .Return(MessageProcessResult.Skipped)
                .Repeat.Once();
            messageProcessor
                .Expect(m => m.ProcessMessage("005"))
                .Return(MessageProcessResult.Skipped)
                .Repeat.Once();
            messageProcessor
                .Expect(m => m.ProcessMessage("006"))
                .Return(MessageProcessResult.Skipped)
                .Repeat.Once();
            messageProcessor
                .Expect(m => m.ProcessMessage("007"))
                .Return(MessageProcessResult.Success)
                .Repeat.Once();
            messageProcessor
                .Expect(m => m.ProcessMessage("008"))
                .Return(MessageProcessResult.Success)
                .Repeat.Once();
            messageProcessor
                .Expect(m => m.ProcessMessage("009"))
                .Return(MessageProcessResult.Success)
                .Repeat.Once();
            messageProcessor
                .Expect(m => m.ProcessMessage("010"))
                .Return(MessageProcessResult.Success)
                .Repeat.Once();

            sut = new ReprocessBusinessLogic(logger, messageProcessor);
            sut.ProgressReporter = progressReporter;
            ReprocessResult result = sut.Reprocess(messageList);

            // Matches ProcessMessage calls with any id, so the count of 10 shows every message in
            // the list was sent once.
            var arguments = messageProcessor.GetArgumentsForCallsMadeOn(m => m.ProcessMessage(Arg<string>.Is.Anything));
            Assert.AreEqual(10, arguments.Count);
            // HoldCount and the Holds list must agree, and Holds keeps the ids in input order.
            Assert.AreEqual(2, result.HoldCount);
            Assert.AreEqual(2, result.Holds.Count);
            Assert.AreEqual("002", result.Holds[0]);
            Assert.AreEqual("003", result.Holds[1]);
            // Together, 2 held, 3 skipped and 4 successful account for 9 of the 10 calls; the one
            // Rebuilt result has no count asserted here.
            Assert.AreEqual(3, result.SkipCount);
            Assert.AreEqual(4, result.SuccessCount);
        }
    }
}
