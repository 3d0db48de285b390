/*
 * Unit test checking that wrapping a HieDocument in a ViewableHieDocument carries over its content
 * and index and reports an XML file type and extension.
 */
using GalraNo.Interfaces.QueueManager.Contracts.Documents;
using GalraNo.Interfaces.QueueManager.Contracts.IREM;
using GalraNo.Interfaces.QueueManager.Documents;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Documents
{
    [TestFixture]
    public partial class TestViewableHieDocument
    {
        [Test]
        public void Test_Viewable_Hie_Document()
        {
            var hieDoc = new HieDocument
            {
                Content = "ThisIsContent",
                Index = 2
            };

            var viewableHieDoc = new ViewableHieDocument(hieDoc);

            Assert.AreEqual(viewableHieDoc.Content, hieDoc.Content);
            Assert.AreEqual(viewableHieDoc.Index, hieDoc.Index);
            // Lowering the case first means an extension of "XML", "Xml" or "xml" all pass; only
            // the letters are checked.
            Assert.AreEqual(viewableHieDoc.FileExtension.ToLower(), "xml");
            Assert.AreEqual(viewableHieDoc.FileType, FileType.XML);
        }
    }
}
