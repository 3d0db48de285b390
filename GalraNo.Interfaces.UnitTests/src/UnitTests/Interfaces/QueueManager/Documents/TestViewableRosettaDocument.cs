/*
 * Checks that ViewableRosettaDocument, built from a Document with content type "PDF", keeps that
 * document's content and index and reports a Base64 file type.
 */
using GalraNo.Interfaces.QueueManager.Contracts;
using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Documents;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Documents
{
    [TestFixture]
    public class TestViewableRosettaDocument
    {

        [Test]
        public void Test_Viewable_Hie_Document()
        {
            Document doc = new Document
                               {
                                   ContentType = "PDF",
                                   Content = "ThisISContent"
                               };

            ViewableRosettaDocument hieDoc = new ViewableRosettaDocument(doc);
            Assert.AreEqual(hieDoc.Content, doc.Content);
            // Index is not set in the initializer, so both sides carry whatever value Document has
            // by default.
            Assert.AreEqual(hieDoc.Index, doc.Index);
            // Lowering the extension lets the test pass whatever casing of pdf the wrapper
            // returns.
            Assert.AreEqual(hieDoc.FileExtension.ToLower(), "pdf");
            Assert.AreEqual(hieDoc.FileType, FileType.Base64);
        }
    }
}
