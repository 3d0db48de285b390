/*
 * Unit tests for MessagePreProcessor, with Rhino Mocks standing in for its repository, logger,
 * allergy pre-processor and lab results pre-processor. Four tests pass null for one constructor
 * argument each and expect an ArgumentNullException. Two tests feed an iREM holding three
 * encounters and re-read ModifiedIREM to check which encounter ids survive, depending on the
 * repository's EncounterExists answers and the message Type. The last two check that allergy and
 * lab result messages reach the matching pre-processor.
 */
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.QueueManager.Contracts.Core;
using GalraNo.Interfaces.QueueManager.Contracts.Database;
using GalraNo.Interfaces.QueueManager.Contracts.Processing;
using GalraNo.Interfaces.QueueManager.Processing;
using NUnit.Framework;
using Rhino.Mocks;
using System;
using System.Xml.Linq;
using System.Xml.XPath;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Processing
{
	[TestFixture]
	public class TestMessagePreProcessor
	{
		private MessagePreProcessor sut;
		private INGDatabaseRepository repository;
		private GalraNo.Core.Logging.ICoreLogger logger;
		private IAllergyPreProcessor allergyPreProcessor;
		private ILabResultsPreProcessor labResultsPreProcessor;

		/// <summary>
		/// Fresh mocks are made before every test so that stubbed answers and recorded calls from
		/// one test never reach another. The sut is built inside each test instead, because the
		/// null-argument tests need to control the constructor call themselves.
		/// </summary>
		[SetUp]
		public void SetUp()
		{
			repository = MockRepository.GenerateMock<INGDatabaseRepository>();
			logger = MockRepository.GenerateMock<GalraNo.Core.Logging.ICoreLogger>();
			allergyPreProcessor = MockRepository.GenerateMock<IAllergyPreProcessor>();
			labResultsPreProcessor = MockRepository.GenerateMock<ILabResultsPreProcessor>();	
		}

		/// <summary>
		/// There is no assertion in this test; it passes only if the constructor throws the
		/// exception named in ExpectedException.
		/// </summary>
		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Repository_Throws_Exception()
		{
			sut = new MessagePreProcessor(null, logger, allergyPreProcessor, labResultsPreProcessor);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Logger_Throws_Exception()
		{
			sut = new MessagePreProcessor(repository, null, allergyPreProcessor, labResultsPreProcessor);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Allergy_Pre_Processor_Throws_Exception()
		{
			sut = new MessagePreProcessor(repository, logger, null, labResultsPreProcessor);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_LabResultsPreProcessor_Throws_Exception()
		{
			sut = new MessagePreProcessor(repository, logger, allergyPreProcessor, null);
		}

		[Test]
		public void Test_Pre_Process_Cleans_Encounter_Ids()
		{
			sut = new MessagePreProcessor(repository, logger, allergyPreProcessor, labResultsPreProcessor);
			var message = GetMessageRow();

			// The three encounters carry an empty id, EncounterId1 and EncounterId2. With these
			// answers the expected ids afterwards are empty, EncounterId1 (known) and empty
			// (unknown).
			repository.Expect(r => r.EncounterExists("EncounterId1")).Return(true);
			repository.Expect(r => r.EncounterExists("EncounterId2")).Return(false);
			sut.PreProcessMessage(message);

			// The result is read back from message.ModifiedIREM, so the sut is expected to write
			// its cleaned iREM into that property of the same message.
			var xdoc = IRemXDocumentHelper.CreateIRemXDocument(message.ModifiedIREM);
			var encounterId1 = xdoc.XPathSelectElement("//iREM/encounters/encounter[1]/id");
			var encounterId2 = xdoc.XPathSelectElement("//iREM/encounters/encounter[2]/id");
			var encounterId3 = xdoc.XPathSelectElement("//iREM/encounters/encounter[3]/id");
			Assert.AreEqual(encounterId1.Value, string.Empty);
			Assert.AreEqual(encounterId2.Value, "EncounterId1");
			Assert.AreEqual(encounterId3.Value, string.Empty);

			// The message Type is left unset, and on that path the allergy pre-processor must not
			// be called.
			allergyPreProcessor.AssertWasNotCalled(a => a.PreProcessMessage(message));
		}

		[Test]
		public void Test_Pre_Process_Cleans_All_Encounter_Ids_For_Labs()
		{
			sut = new MessagePreProcessor(repository, logger, allergyPreProcessor, labResultsPreProcessor);
			var message = GetMessageRow();

			repository.Expect(r => r.EncounterExists("EncounterId1")).Return(true);
			repository.Expect(r => r.EncounterExists("EncounterId2")).Return(false);
			// With Type "LabResults", EncounterId1 is expected to be cleared even though the
			// repository reports it as existing.
			message.Type = "LabResults";
			sut.PreProcessMessage(message);

			var xdoc = IRemXDocumentHelper.CreateIRemXDocument(message.ModifiedIREM);
			var encounterId1 = xdoc.XPathSelectElement("//iREM/encounters/encounter[1]/id");
			var encounterId2 = xdoc.XPathSelectElement("//iREM/encounters/encounter[2]/id");
			Assert.AreEqual(encounterId1.Value, string.Empty);
			Assert.AreEqual(encounterId2.Value, string.Empty);

			allergyPreProcessor.AssertWasNotCalled(a => a.PreProcessMessage(message));
		}

		[Test]
		public void Test_Pre_Process_Allergy_Ids()
		{
			sut = new MessagePreProcessor(repository, logger, allergyPreProcessor, labResultsPreProcessor);
			IMessageRow message = GetAllergyMessageRow();
				
			sut.PreProcessMessage(message);
			allergyPreProcessor.AssertWasCalled(a => a.PreProcessMessage(message));
		}

		[Test]
		public void Test_PreProcessLabResults()
		{
			sut = new MessagePreProcessor(repository, logger, allergyPreProcessor, labResultsPreProcessor);
			// ModifiedIREM is never set, so this test checks only that the same message instance
			// is handed on to the lab results pre-processor.
			MessageRowTestHelper message = new MessageRowTestHelper();
			message.Type = Purpose.MRLabResults.ToString();

			sut.PreProcessMessage(message);
			labResultsPreProcessor.AssertWasCalled(a => a.PreProcessMessage(message));
		}

		IMessageRow GetAllergyMessageRow()
		{
			// The Type is the name of Purpose.Allergy, which is what routes the message to the
			// allergy pre-processor in Test_Pre_Process_Allergy_Ids.
			var iRemXDocument = IRemXDocumentHelper.CreateAllergyIRemWithMedications();
			var message = new MessageRowTestHelper
			{
				Type = Purpose.Allergy.ToString(),
				ModifiedIREM = iRemXDocument.ToString()
			};
			return message;
		}

		MessageRowTestHelper GetMessageRow()
		{
			// The XPath indexes [1] to [3] in the tests are 1-based and match these three
			// encounters in document order. Type is not set here; a test sets it itself when it
			// needs one.
			var iRemXDocument = new XElement("iREM", new XElement("encounters",
				new XElement("encounter", new XElement("id", string.Empty)),
				new XElement("encounter", new XElement("id", "EncounterId1")),
				new XElement("encounter", new XElement("id", "EncounterId2"))));
			var message = new MessageRowTestHelper
			{
				ModifiedIREM = iRemXDocument.ToString(),
			};
			return message;
		}
	}
}
