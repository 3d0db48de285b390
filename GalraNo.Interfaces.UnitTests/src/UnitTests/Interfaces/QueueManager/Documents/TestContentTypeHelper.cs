/*
 * Checks that ContentTypeHelper maps extension strings to FileType values, including an Unknown
 * fallback, and maps some extensions to a different output extension. Both methods are static, so
 * the tests need no setup.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Documents
{
    using GalraNo.Interfaces.QueueManager.Contracts.Documents;
    using GalraNo.Interfaces.QueueManager.Documents;
    using NUnit.Framework;

    /// <summary>
    /// Unit test ContentTypeHelper class.
    /// </summary>
    [TestFixture]
    public class TestContentTypeHelper
    {
        /// <summary>
        /// Determines whether expected [FileType] matches actual [FileType].
        /// </summary>
        [Test]
        public void Test_Get_File_Type()
        {
            // "ASC" is upper case while most inputs are lower case, so the lookup is expected to
            // ignore case.
            Assert.AreEqual(ContentTypeHelper.GetFileType("ASC"), FileType.AsciiDocument);
            Assert.AreEqual(ContentTypeHelper.GetFileType("doc"), FileType.MicrosoftWordDocument);
            // Both "doc" and "wrd" resolve to the same Word type, so the map may have several keys
            // for one value.
            Assert.AreEqual(ContentTypeHelper.GetFileType("wrd"), FileType.MicrosoftWordDocument);
            Assert.AreEqual(ContentTypeHelper.GetFileType("rtf"), FileType.RichTextDocument);
            Assert.AreEqual(ContentTypeHelper.GetFileType("pdf"), FileType.PortableDocumentFormat);
            Assert.AreEqual(ContentTypeHelper.GetFileType("bmp"), FileType.Bitmap);
            Assert.AreEqual(ContentTypeHelper.GetFileType("gif"), FileType.GraphicsInterchangeFormat);
            Assert.AreEqual(ContentTypeHelper.GetFileType("jpeg"), FileType.JointPhotographicExpertsGroup);
            // "TIFF" and "Tif" give different FileType values, so the lookup tells the four-letter
            // and three-letter spellings apart rather than treating them as one format.
            Assert.AreEqual(ContentTypeHelper.GetFileType("TIFF"), FileType.TaggedImageFormatFile);
            Assert.AreEqual(ContentTypeHelper.GetFileType("Tif"), FileType.SuperTaggedImageFormatFile);
            Assert.AreEqual(ContentTypeHelper.GetFileType("jp2"), FileType.JPEG2000ImageFile);
            Assert.AreEqual(ContentTypeHelper.GetFileType("cmp"), FileType.Compuserveimage);
            Assert.AreEqual(ContentTypeHelper.GetFileType("pcx"), FileType.Personalpaint);
            // "jpg" maps to JpegImage while "jpeg" maps to JointPhotographicExpertsGroup, another
            // case where alternative spellings are kept separate.
            Assert.AreEqual(ContentTypeHelper.GetFileType("jpg"), FileType.JpegImage);
            Assert.AreEqual(ContentTypeHelper.GetFileType("url"), FileType.Url);
            // An unrecognised extension returns FileType.Unknown instead of throwing.
            Assert.AreEqual(ContentTypeHelper.GetFileType("plinko"), FileType.Unknown);
        }

        /// <summary>
        /// Determines whether expected file extension matches actual file extension.
        /// </summary>
        [Test]
        public void Test_Get_File_Extension()
        {
            // "wrd" is rewritten to "doc", while "pdf" comes back unchanged, so extensions without
            // a remapping pass through as given.
            Assert.AreEqual(ContentTypeHelper.GetFileExtension("wrd"), "doc");
            Assert.AreEqual(ContentTypeHelper.GetFileExtension("pdf"), "pdf");
        }
    }
}
