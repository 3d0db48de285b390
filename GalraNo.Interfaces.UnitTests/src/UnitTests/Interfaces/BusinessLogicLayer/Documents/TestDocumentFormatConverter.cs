using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using GalraNo.EMR.Controls;
using GalraNo.EMR.Controls.Documents.DocumentExport;
using GalraNo.Interfaces.BusinessLogicLayer.Documents;
using NUnit.Framework;
using TXTextControl;

namespace GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer.Documents
{
	[TestFixture]
	public class
		TestDocumentFormatConverter
	{
		/// <summary>
		/// Resource names are the default namespace plus folder path plus file name, so moving or
		/// renaming a test file breaks these strings.
		/// </summary>
		private readonly string DocResourceName =
			"GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer.Documents.TestFiles.TestDoc1.doc";

		private readonly string DocXResourceName =
			"GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer.Documents.TestFiles.TestDoc1.docx";

		private readonly string RTFResourceName =
			"GalraNo.Interfaces.UnitTests.Interfaces.BusinessLogicLayer.Documents.TestFiles.TestDoc1.rtf";

		private DocumentFormatConverter sut;

		[SetUp]
		public void SetUp()
		{
			sut = new DocumentFormatConverter();
		}

		[Test]
		public void Test_Convert_Document_Format_Doc_To_DocX() // It's definitely going to be a little off due to font settings, etc
		{
			byte[] sourceBytes = GetByteArrayForEmbeddedResource(DocResourceName);
			byte[] targetBytes = GetByteArrayForEmbeddedResource(DocXResourceName);
			byte[] testedBytes = sut.ConvertDocumentToFormat(sourceBytes, NGFileType.DOC,
				DocumentExport.enumExportFileFormat.WORD2007);
			Assert.IsTrue(ByteArraysAreNearlyEqual(testedBytes, targetBytes));
		}

		[Test]
		public void Test_Convert_Document_Format_Doc_To_RTF()
		{
			byte[] sourceBytes = GetByteArrayForEmbeddedResource(DocResourceName);
			byte[] targetBytes = GetByteArrayForEmbeddedResource(RTFResourceName);
			byte[] testedBytes = sut.ConvertDocumentToFormat(sourceBytes, NGFileType.DOC,
				DocumentExport.enumExportFileFormat.RTF);
			Assert.IsTrue(ByteArraysAreNearlyEqual(testedBytes, targetBytes));
		}

		[Test]
		public void Test_Convert_Document_Format_DocX_To_DocX() // This one should be pretty much spot on
		{
			byte[] sourceBytes = GetByteArrayForEmbeddedResource(DocXResourceName);
			byte[] targetBytes = GetByteArrayForEmbeddedResource(DocXResourceName);
			byte[] testedBytes = sut.ConvertDocumentToFormat(sourceBytes, NGFileType.DOCX,
				DocumentExport.enumExportFileFormat.WORD2007);
			Assert.IsTrue(ByteArraysAreNearlyEqual(testedBytes, targetBytes));
		}

		[Test]
		public void Test_Convert_Document_Format_Doc_To_PDF() // No good "target" file to compare this against. 
		{
			byte[] sourceBytes = GetByteArrayForEmbeddedResource(DocResourceName);
			byte[] testedBytes = sut.ConvertDocumentToFormat(sourceBytes, NGFileType.DOC,
				DocumentExport.enumExportFileFormat.PDF);
			Test_Byte_Array_Loads_Successfully(testedBytes, BinaryStreamType.AdobePDF);
		}

		/// <summary>
		/// Exact comparison, kept alongside the tolerant one.
		/// </summary>
		private bool ByteArraysAreEqual(byte[] byteArray1, byte[] byteArray2)
		{
			if (byteArray1.Length != byteArray2.Length)
			{
				return false;
			}
			for (int i = 0; i < byteArray1.Length; i++)
			{
				if (byteArray1[i] != byteArray2[i])
				{
					return false;
				}
			}
			return true;
		}

		private bool ByteArraysAreNearlyEqual(byte[] byteArray1, byte[] byteArray2)
		{
			// The percentage is taken against the first array, so argument order matters: the
			// converter output goes first and the stored target second.
			int lengthDifference = byteArray1.Length - byteArray2.Length;

			// If the lengths of the arrays differ by more than 1%, we have a fail.
			double percentSizeDifference = CalculatePercent(lengthDifference, byteArray1.Length);
			// Exactly 1% still passes this size check, while the byte check below needs strictly
			// under 1%.
			if (percentSizeDifference > 1)
			{
				return false;
			}

			// If we're within 1% of the length, we still want to see if they're mostly the same. Count the unequal bytes.

			int bytesUnequal = CountUnequalBytes(byteArray1, byteArray2);
			double percentDifference = CalculatePercent(bytesUnequal, byteArray1.Length);
			return percentDifference < 1;
		}

		private byte[] GetByteArrayForEmbeddedResource(string resourceName)
		{
			Assembly assembly = Assembly.GetExecutingAssembly();
			Stream resourceStream = assembly.GetManifestResourceStream(resourceName);
			// A misspelled resource name yields null here, and the tests then fail with a
			// NullReferenceException rather than a clear message.
			if (resourceStream == null)
			{
				return null;
			}
			MemoryStream memStream = new MemoryStream();
			resourceStream.CopyTo(memStream);
			return memStream.ToArray();
		}

		private int CountUnequalBytes(byte[] byteArray1, byte[] byteArray2)
		{
			if (byteArray1.Length > byteArray2.Length) // Make sure the first array is the shorter one
			{
				// Swapping keeps the index inside the shorter array; the extra tail of the longer
				// one is left to the size check above.
				return CountUnequalBytes(byteArray2, byteArray1);
			}
			// Only examine through the length of the shorter array (1); the remaining bytes of the longer array
			// are not counted.
			return byteArray1.Where((t, index) => t != byteArray2[index]).Count();
		}

		private double CalculatePercent(int numerator, int denominator)
		{
			// An empty first array divides by zero and gives infinity or NaN, and both make
			// ByteArraysAreNearlyEqual return false.
			return Math.Abs(Convert.ToDouble(numerator) / Convert.ToDouble(denominator) * 100);
		}

		private void Test_Byte_Array_Loads_Successfully(byte[] byteArray, BinaryStreamType streamType)
		{
			using (ServerTextControl serverTextControl = new ServerTextControl())
			{
				// Create must run before Load on a ServerTextControl; loading the PDF bytes
				// without an exception is the whole check.
				serverTextControl.Create();
				serverTextControl.Load(byteArray, streamType);
			}
		}
	}
}
