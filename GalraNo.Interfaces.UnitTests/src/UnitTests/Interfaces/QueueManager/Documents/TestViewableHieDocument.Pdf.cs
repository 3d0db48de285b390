/*
 * Checks that wrapping each HIE document read from the TestData sample in a ViewableHieDocument
 * keeps its content and index and yields the right file extension and FileType. IRemReader parses
 * the sample, its HieDocuments are wrapped one by one in list order, and each wrapper is compared
 * with the source document at the same position, expecting an XML document first and a PDF second.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.QueueManager.Documents
{
    using System.Collections.Generic;
    using GalraNo.Interfaces.QueueManager.Contracts.Documents;
    using GalraNo.Interfaces.QueueManager.Documents;
    using GalraNo.Interfaces.QueueManager.IREM;
    using NUnit.Framework;
    using RhinoMock = Rhino.Mocks;

    public partial class TestViewableHieDocument
    {
        [Test]
        public void Test_Viewable_Hie_Document_PDF()
        {
            var iRemReader = new IRemReader(TestData);
            // Filled in the same order as HieDocuments, so index 0 in both lists refers to the
            // same source document.
            var viewableHieDocs=new List<ViewableHieDocument>();
            // add new ViewableHieDocuments to a List
            iRemReader.HieDocuments.ForEach(d=>viewableHieDocs.Add(new ViewableHieDocument(d)));
            
            // are the two new ViewableHieDocuments and iremReader.HieDocuments correct
            Assert.AreEqual(viewableHieDocs.Count, 2, "Test expected 2 ViewableHieDocuments");
            // Content and Index are compared with the source, so a wrapper that changed either
            // value fails here.
            Assert.AreEqual(viewableHieDocs[0].Content, 
                            iRemReader.HieDocuments[0].Content,
                            "Test expected ViewableHieDocument Content to be equal to the iremReader.HieDocument Content");
            Assert.AreEqual(viewableHieDocs[1].Content,
                            iRemReader.HieDocuments[1].Content,
                            "Test expected ViewableHieDocument Content to be equal to the iremReader.HieDocument Content");
            Assert.AreEqual(viewableHieDocs[0].Index,
                            iRemReader.HieDocuments[0].Index,
                            "Test expected ViewableHieDocument Index to be equal to the iremReader.HieDocument Index");
            Assert.AreEqual(viewableHieDocs[1].Index,
                            iRemReader.HieDocuments[1].Index,
                            "Test expected ViewableHieDocument Index to be equal to the iremReader.HieDocument Index");
            // ToLower makes the extension check case-insensitive, so 'XML' or 'Pdf' still pass.
            Assert.AreEqual(viewableHieDocs[0].FileExtension.ToLower(),
                            "xml",
                            "Test expected ViewableHieDocument FileExtension to be 'xml'");
            Assert.AreEqual(viewableHieDocs[1].FileExtension.ToLower(),
                            "pdf",
                            "Test expected ViewableHieDocument FileExtension to be 'pdf'");
            // The FileType enum is checked apart from the extension text, so both must match the
            // document kind.
            Assert.AreEqual(viewableHieDocs[0].FileType,
                            FileType.Xml,
                            "Test expected ViewableHieDocument FileType to be 'Xml'");
            Assert.AreEqual(viewableHieDocs[1].FileType, 
                            FileType.PDF,
                            "Test expected ViewableHieDocument FileType to be 'PDF'");
        }
    }
}
