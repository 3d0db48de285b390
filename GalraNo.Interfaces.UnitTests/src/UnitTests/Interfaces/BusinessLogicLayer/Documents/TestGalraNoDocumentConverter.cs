/*
 * Tests GalraNoDocumentConverter against mocked repository, loader and format-converter
 * dependencies. They check that ConvertToFormat fetches the document data, loads its bytes, and
 * converts those bytes, in that order, and returns what the converter produced. SetUp builds fresh
 * mocks, a database client and the subject before each test, and TearDown disposes that client.
 * Each failure test makes one stage throw, then checks that every stage up to it was called and
 * that the surfaced exception text names both the original message and the stage.
 */
using System;
using System.Linq;
using GalraNo.Data;
using GalraNo.EMR.Controls;
using GalraNo.EMR.Controls.Documents.DocumentExport;
using GalraNo.EMR.Data;
using GalraNo.Interfaces.BusinessLogicLayer.Contracts.Documents;
using GalraNo.Interfaces.BusinessLogicLayer.Documents;
using NUnit.Framework;
using Rhino.Mocks;
using DBHelpers = GalraNo.Interfaces.UnitTest.DBHelpers;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer.Documents
{
	[TestFixture]
	public class TestGalraNoDocumentConverter
	{
		private GalraNoDocumentConverter sut;

		private IDocumentDataRepository documentRepository;
		private IGalraNoDocumentLoader documentLoader;
		private IDocumentFormatConverter documentFormatConverter;
		/// <summary>
		/// The same array instance is the loader's return value and the converter's expected input,
		/// so the converter expectation matches only if the subject passes the loaded bytes
		/// straight through.
		/// </summary>
		private readonly byte[] expectedByteArray = new byte[5];
		private DatabaseClient expectedClient;
		/// <summary>
		/// GetWordDocumentData1 stamps this id onto the returned document, so the data the
		/// repository mock hands back belongs to the id the test asks for.
		/// </summary>
		private readonly Guid expectedDocumentId = Guid.NewGuid();
		private DocumentExport.enumExportFileFormat expectedDestinationFormat;


		[SetUp]
		public void SetUp()
		{
			expectedDestinationFormat = DocumentExport.enumExportFileFormat.RTF;
			documentRepository = MockRepository.GenerateMock<IDocumentDataRepository>();
			documentLoader = MockRepository.GenerateMock<IGalraNoDocumentLoader>();
			documentFormatConverter = MockRepository.GenerateMock<IDocumentFormatConverter>();
			// A real database client is created here, which is why TearDown must dispose it after
			// every test.
			expectedClient = DBHelpers.CreateDBHelpersDatabaseClient();
			sut = new GalraNoDocumentConverter(documentRepository, documentLoader,
				documentFormatConverter);
		}

		[TearDown]
		public void TearDown()
		{
			expectedClient.Dispose();
		}

		[Test]
		[ExpectedException(typeof (ArgumentNullException))]
		public void Test_Null_Repository_Throws_Exception()
		{
			// The constructor tests only need construction to throw; the assignment to sut is
			// never used afterwards.
			sut = new GalraNoDocumentConverter(null, documentLoader, documentFormatConverter);
		}

		[Test]
		[ExpectedException(typeof (ArgumentNullException))]
		public void Test_Null_Loader_Throws_Exception()
		{
			sut = new GalraNoDocumentConverter(documentRepository, null, documentFormatConverter);
		}

		[Test]
		[ExpectedException(typeof (ArgumentNullException))]
		public void Test_Null_Converter_Throws_Exception()
		{
			sut = new GalraNoDocumentConverter(documentRepository, documentLoader, null);
		}

		[Test]
		public void Test_Convert_To_Format_Wraps_Repository_Exception()
		{
			documentRepository.Expect(d => d.GetDocumentData(expectedClient, expectedDocumentId))
				.Throw(new Exception("This Sucks"));

			try
			{
				sut.ConvertToFormat(expectedClient, expectedDocumentId,
					expectedDestinationFormat);

				// Shouldn't get here, we want an exception
				Assert.IsTrue(false);
			}
			catch (Exception e)
			{
				// e.ToString() includes any inner exceptions, so these checks pass whether the
				// mock's text sits in the outer exception or an inner one. The mock's message
				// lacks "Database", so that word has to come from the subject.
				documentRepository.AssertWasCalled(r => r.GetDocumentData(expectedClient, expectedDocumentId));
				Assert.IsTrue(e.ToString().Contains("This Sucks"));
				Assert.IsTrue(e.ToString().Contains("Database"));
			}
		}

		[Test]
		public void Test_Convert_To_Format_Wraps_Load_Exception()
		{
			DocumentData expectedDocument = GetWordDocumentData1();
			documentRepository.Expect(d => d.GetDocumentData(expectedClient, expectedDocumentId))
				.Return(expectedDocument);
			documentLoader.Expect(l => l.LoadDocument(expectedClient, expectedDocument)).Throw(
				new Exception("Grimace"));

			try
			{
				sut.ConvertToFormat(expectedClient, expectedDocumentId,
					expectedDestinationFormat);
				// Shouldn't get here, we want an exception
				Assert.IsTrue(false);
			}
			catch (Exception e)
			{
				documentRepository.AssertWasCalled(r => r.GetDocumentData(expectedClient, expectedDocumentId));
				documentLoader.AssertWasCalled(l => l.LoadDocument(expectedClient, expectedDocument));
				Assert.IsTrue(e.ToString().Contains("Grimace"));
				// "Load" must likewise come from the subject, because the loader mock's message
				// does not contain it.
				Assert.IsTrue(e.ToString().Contains("Load"));
			}
		}

		[Test]
		public void Test_Convert_To_Format_Wraps_Conversion_Exception()
		{
			DocumentData expectedDocument = GetWordDocumentData1();
			documentRepository.Expect(d => d.GetDocumentData(expectedClient, expectedDocumentId))
				.Return(expectedDocument);
			documentLoader.Expect(l => l.LoadDocument(expectedClient, expectedDocument)).Return(expectedByteArray);
			// NGFileType.DOC is expected because GetWordDocumentData1 sets FileFormat to "WRD".
			// The AssertWasCalled check below therefore needs the subject to map "WRD" to DOC.
			documentFormatConverter.Expect(f => f.ConvertDocumentToFormat(expectedByteArray, NGFileType.DOC,
				expectedDestinationFormat))
				.Throw(new Exception("Pilgrim"));
			try
			{
				sut.ConvertToFormat(expectedClient, expectedDocumentId,
					expectedDestinationFormat);
				// Shouldn't get here, we want an exception
				Assert.IsTrue(false);
			}
			catch (Exception e)
			{
				documentRepository.AssertWasCalled(r => r.GetDocumentData(expectedClient, expectedDocumentId));
				documentLoader.AssertWasCalled(l => l.LoadDocument(expectedClient, expectedDocument));
				documentFormatConverter.AssertWasCalled(f => f.ConvertDocumentToFormat(expectedByteArray,
					NGFileType.DOC,
					expectedDestinationFormat));
				Assert.IsTrue(e.ToString().Contains("Pilgrim"));
				// "Converting" is the stage word the subject is expected to add around the
				// converter's exception.
				Assert.IsTrue(e.ToString().Contains("Converting"));
			}
		}

		[Test]
		public void Test_Convert_To_Format()
		{
			DocumentData expectedDocument = GetWordDocumentData1();
			documentRepository.Expect(d => d.GetDocumentData(expectedClient, expectedDocumentId))
				.Return(expectedDocument);
			documentLoader.Expect(l => l.LoadDocument(expectedClient, expectedDocument)).Return(expectedByteArray);
			documentFormatConverter.Expect(f => f.ConvertDocumentToFormat(expectedByteArray, NGFileType.DOC,
				expectedDestinationFormat)).Return(expectedByteArray);
			byte[] result = sut.ConvertToFormat(expectedClient, expectedDocumentId,
				expectedDestinationFormat);
			// This checks that the value returned matches the converter's output. The
			// AssertWasCalled lines after it confirm that all three stages ran with the expected
			// arguments.
			Assert.AreEqual(result, expectedByteArray);
			documentRepository.AssertWasCalled(r => r.GetDocumentData(expectedClient, expectedDocumentId));
			documentLoader.AssertWasCalled(l => l.LoadDocument(expectedClient, expectedDocument));
			documentFormatConverter.AssertWasCalled(f => f.ConvertDocumentToFormat(expectedByteArray,
				NGFileType.DOC,
				expectedDestinationFormat));
		}

		/// <summary>
		/// Builds the one fixed document every success and failure path uses. Its "WRD" format
		/// drives the DOC source type in the converter expectations.
		/// </summary>
		private DocumentData GetWordDocumentData1()
		{
			DocumentData doc1 = new DocumentData();
			doc1.DocumentFile = "MyDoc";
			doc1.FileFormat = "WRD";
			doc1.EnterpriseId = "01";
			doc1.PracticeId = "02";
			doc1.Id = expectedDocumentId;
			doc1.NewFile = false;
			return doc1;
		}
	}
}
