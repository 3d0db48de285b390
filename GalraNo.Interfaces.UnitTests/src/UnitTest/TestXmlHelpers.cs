using System;
using NUnit.Framework;
using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.UnitTest
{
    [TestFixture]
    public class TestXmlHelpers
    {

        [SetUp]
        public void Init()
        {
        }

        [TearDown]
        public void TearDown()
        {
        }

        [Test]
        public void Test_Transform()
        {
            // Perform transform
            string result = XmlHelpers.TransformXml("TestFiles\\ed-referral-sample-mesa.xml", "TestFiles\\CCD.xsl");

            // Check to see if we have an html tag in the results
            Assert.IsTrue(result.IndexOf("<html") != -1);
            Assert.IsTrue(result.IndexOf("</html>") != -1);

        }

         [Test]
        public void Test_TranslateXPath()
        {

            string xpath = "//root/level1";
            // Every element step gets the prefix, so "//root/level1" becomes "//d:root/d:level1";
            // the leading slashes stay as they are.
            string expected = "//d:root/d:level1";

            Assert.IsTrue(expected == XmlHelpers.TranslateXPath(xpath, "d"));

            xpath = "//root/level1/@value";
            // Attribute steps keep no prefix, since unprefixed attributes are in no namespace even
            // under a default one.
            expected = "//d:root/d:level1/@value";

            Assert.IsTrue(expected == XmlHelpers.TranslateXPath(xpath, "d"));

            xpath = "//root/level1/../level2";
            // The parent step ".." is left as it is, and the step after it is prefixed again.
            expected = "//d:root/d:level1/../d:level2";

            Assert.IsTrue(expected == XmlHelpers.TranslateXPath(xpath, "d"));

            // Test relative path
            xpath = "level1/level2";
            // A relative path with no leading slash is still prefixed at its first step.
            expected = "d:level1/d:level2";

            Assert.IsTrue(expected == XmlHelpers.TranslateXPath(xpath, "d"));

            xpath = "/level1[text()='test']/level2";
            // Text inside a predicate such as text()='test' must not be prefixed.
            expected = "/d:level1[text()='test']/d:level2";

            Assert.IsTrue(expected == XmlHelpers.TranslateXPath(xpath, "d"));

        }

        [Test]
        public void Test_NamespaceRead()
        {
            EZDom dom = new EZDom();

            dom.LoadXml(@"
            <root xmlns='http://ns.example' xmlns:ns1='http://otherns'>
                <level>level</level>
                <level1>
                    <level2>level2</level2>
                </level1>
            </root>
");
            // The root has a default namespace, so the unprefixed lookups below only pass if
            // GetNode resolves them against it.
            Assert.IsTrue(dom.DocumentElement.NamespaceURI != String.Empty);

            // Check relative path *without* Namespace   
            EZNode node = dom.Root.GetNode("//root/level");
            Assert.IsTrue(node != null);

            // Check relative path *with* namespace set on root
            node = dom.Root.GetNode("level1/level2");
            Assert.IsTrue(node != null);



        }

        [Test]
        public void Test_NamespaceWrite()
        {

            EZDom dom = new EZDom();

            // Programatically create XML dom structure
            System.Xml.XmlElement element = dom.CreateElement("root", "http://ns.example"); ;
            dom.AppendChild(element);

            // XPath *without* namespace won't work unless a namespace manager is set
            System.Xml.XmlNamespaceManager mgr = new System.Xml.XmlNamespaceManager(dom.NameTable);
            // The empty prefix alone gives XPath no name to select namespaced elements, so the "d"
            // mapping below is what the translated path relies on.
            mgr.AddNamespace("", "http://ns.example");

            // Gotta add a 'real' name space to allow proper path transform
            mgr.AddNamespace("d", "http://ns.example");

            dom.NamespaceManager = mgr;

            // Set the value using relative XPath (level1)
            EZNode node = dom.Root.SetNodeValue("level1", "level1");

            // Assert that we loaded the node
            Assert.IsTrue(node != null);

            // Check the xpath (with a namespace prefix)             
            EZNode result = dom.Root.GetNode("//root/level1");
            // The element was created in the default namespace, so this only finds it if the
            // lookup maps unprefixed names onto that namespace.
            Assert.IsTrue(result != null);

        }

        [Test]
        public void Test_InvalidXmlCharactersStripping()
        {
            string testValue = "level1";

            Assert.That(testValue.RemoveInvalidCharacters(), Is.EqualTo(testValue));

            // Character 0x16 is a control character not allowed in XML 1.0, so it is dropped and
            // the rest of the string is kept.
            testValue = "hex character here: " + ((char)0x16);
            Assert.That(testValue.RemoveInvalidCharacters(), Is.EqualTo("hex character here: "));
        }
    }
}
