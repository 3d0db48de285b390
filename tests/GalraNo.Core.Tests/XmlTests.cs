using GalraNo.Core.Xml;
using Xunit;

namespace GalraNo.Core.Tests
{
    public class XmlTests
    {
        [Fact]
        public void DocumentIsBuiltByPathsAndReadBack()
        {
            var doc = new EZDom();
            doc.LoadXml("<iREM/>");
            doc.SetNodeValue("header/msgID", "M1");
            doc.SetNodeValue("header/date", "");
            EZNode patient = doc.QueryCreateNode(doc.Root, "demographics").AddChild("patient");
            patient.SetAttribute("id", "42");
            patient.AddChild("name", "Sample");
            Assert.Same(doc.DocumentElement.SelectSingleNode("demographics"), doc.QueryCreateNode(doc.Root, "demographics").InnerNode);

            var read = new EZDom();
            read.LoadXml(doc.OuterXml);
            Assert.Equal("M1", read.GetNodeValue("/iREM/header/msgID"));
            Assert.Equal(0, read.GetNodes("/iREM/header/date").Count);
            Assert.Equal("42", read.GetNode("//patient").GetAttributeValue("id"));
            Assert.Equal("Sample", read.Root.GetNodeValue("demographics/patient/name"));
            Assert.Equal(string.Empty, read.GetNodeValue("/iREM/missing"));
        }

        [Fact]
        public void UnprefixedPathsReadTheDefaultNamespace()
        {
            var doc = new EZDom();
            doc.LoadXml("<ClinicalDocument xmlns='urn:hl7-org:v3'><title>Summary</title></ClinicalDocument>");
            Assert.Equal("Summary", doc.GetNodeValue("/ClinicalDocument/title"));
            Assert.Equal("Summary", doc.Root.SetNodeValue("title", "Summary").InnerNode.InnerText);
            Assert.Equal("/d:a[text()='x']/@b/../d:c", XmlHelpers.TranslateXPath("/a[text()='x']/@b/../c", "d"));
        }
    }
}
