using System.Xml;
using System.Xml.XPath;
using System.Xml.Schema;
using System.Reflection;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Interfaces.DTL;
using GalraNo.Core.Xml;
using GalraNo.Core;
using GalraNo.Core.Config;
using GalraNo.Core.Logging;
using GalraNo.Interfaces.RosettaMgr;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// This tests EZDom class.
	/// </summary>
	[TestFixture]
	public class TestEZDom
	{
		[SetUp]
		public void Init()
		{		
		}
		
		/// <summary>
		/// This test checks that a missing required attribute fails validation.
		/// </summary>
		[Test, ExpectedException (typeof(XmlSchemaValidationException))]
		public void Test_MissingRequiredAttribute()
		{
			// The root omits the version attribute but keeps minorVersion, so the schema rejects
			// it for the one missing required attribute.
			string xml = "<iREM xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" minorVersion=\"\"><header><date/><msgID/><practices><practice><id/></practice></practices><enterprise><id/></enterprise><externalSystem><id/><name/></externalSystem><purpose>Demographics</purpose></header><demographics><patientInfo/></demographics></iREM>";
			var doc = new EZDom();
			doc.LoadXml(xml);

			doc.Validate(XmlHelpers.GetSchema(Assembly.GetAssembly(typeof(EZiREM)), "iREM.xsd"));
		}

		[Test]
		public void Test_ValidateOK()
		{
			// Same document as the missing attribute test but with version present, which lets it
			// pass the schema.
			string xml = "<iREM xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" version=\"\" minorVersion=\"\"><header><date/><msgID/><practices><practice><id/></practice></practices><enterprise><id/></enterprise><externalSystem><id/><name/></externalSystem><purpose>Demographics</purpose></header><demographics><patientInfo/></demographics></iREM>";
			var doc = new EZDom();
			doc.LoadXml(xml);

			doc.Validate(XmlHelpers.GetSchema(Assembly.GetAssembly(typeof(EZiREM)), "iREM.xsd"));
		}

		/// <summary>
		/// This test checks that unexpected nodes fail validation.
		/// </summary>
		[Test, ExpectedException (typeof(XmlSchemaValidationException))]
		public void Test_UnexpectedNodes()
		{
			// The name, dob, sex and other patient elements sit directly under iREM instead of
			// inside demographics, which the schema does not allow.
			string xml = "<iREM xmlns:xsi=\"http://www.w3.org/2001/XMLSchema-instance\" version=\"\" minorVersion=\"\"><header><id>ADT839194008</id><date>20061003212648</date><practice><id>0001</id></practice><enterprise><id>00001</id></enterprise><purpose>Demographics</purpose></header><demographics><patientInfo /></demographics><name><lastName>Sample</lastName><firstName>Patient</firstName><middleName></middleName></name><dob>19561005</dob><sex>M</sex><ssn>123456789</ssn><ids><externalID>562864</externalID></ids><encounters><encounter /></encounters><location><id>EDFT</id></location><providerID></providerID><referringPhysicianID></referringPhysicianID><date></date></iREM>";
			EZDom doc = new EZDom();
			doc.LoadXml(xml);

			doc.Validate(XmlHelpers.GetSchema(Assembly.GetAssembly(typeof(EZiREM)), "iREM.xsd"));
		}

		[Test]
		public void Test_CreateNodes()
		{
			EZDom rootDoc = new EZDom();
			string xml = "<?xml version=\"1.0\" encoding=\"utf-8\"?><Root/>";
			// The loaded document already holds a Root element, so the query below finds it
			// instead of creating another.
			rootDoc.LoadXml(xml);

			// create a new node with the name 'root'
			EZNode root = rootDoc.QueryCreateNode(null, "Root");

			// make sure a new node was created
			Assert.IsTrue(root != null);

			// make sure the number of child nodes is correct (root node already has one node called Root)
			Assert.IsTrue(rootDoc.ChildNodes.Count == 2);

			// check to see that a new child node can be created using the
			// root element as the node to create the node on
			rootDoc.CreateNode(root, "Child1");
			// After CreateNode, Root holds exactly one child, which the later QueryCreateNode call
			// must not duplicate.
			Assert.IsTrue(root.InnerNode.ChildNodes.Count == 1);

			// check to see that a new node is not added when
			// the node already exists in the node provided
			rootDoc.QueryCreateNode(root, "Child1");

			// make sure node was not added
			Assert.IsTrue(root.InnerNode.ChildNodes.Count == 1);
		}

		[Test]
		public void Test_Xpath()
		{
			var xml = @"<Root><Level1><Level11>Level11</Level11></Level1><Level2>Level2</Level2></Root>";
			var doc = new EZDom();
			doc.LoadXml(xml);
			
			Assert.IsTrue(doc.GetNode("/Root") != null);
			Assert.IsTrue(doc.GetNode("/Root/Level1/Level11") != null);

			// now try getting relative nodes
			var root = doc.GetNode("/Root");
			Assert.IsTrue(root.GetNode("Level1") != null);
			Assert.IsTrue(root.GetNode("Level1/Level11") != null);
			Assert.IsTrue(doc.GetNode("//Level1") != null);
			
			// Test getting to data.
			Assert.IsTrue(root.GetNodeValue("Level1/Level11") == "Level11");
		}

		[Test]
		public void Test_Xpath_DefaultNamespace()
		{
			// Default namespace is declared on the root, yet the same unprefixed paths as the
			// plain test are expected to resolve.
			var xml = @"<Root xmlns='http://www.vendor.example'><Level1><Level11>Level11</Level11></Level1><Level2>Level2</Level2></Root>";
			var doc = new EZDom();
			doc.LoadXml(xml);
			
			Assert.IsTrue(doc.GetNode("/Root") != null);
			Assert.IsTrue(doc.GetNode("/Root/Level1/Level11") != null);

			// now try getting relative nodes
			var root = doc.GetNode("/Root");
			Assert.IsTrue(root.GetNode("Level1") != null);
			Assert.IsTrue(root.GetNode("Level1/Level11") != null);
			Assert.IsTrue(doc.GetNode("//Level1") != null);
			
			// Test getting to data.
			Assert.IsTrue(root.GetNodeValue("Level1/Level11") == "Level11");
		}

		[Test]
		/// <summary>
		/// This test checks the creatomn of a node.
		/// </summary>
		public void Test_CreateNode()
		{
			string xml = @"<Root></Root>";
			EZDom doc = new EZDom();
			doc.LoadXml(xml);
			
			// Test simple node creation.
			doc.CreateNode("Level1");
			Assert.IsTrue(doc.GetNodes("/Root/Level1").Count == 1);

			// Test adding another Level1 node.
			doc.CreateNode("Level1");
			Assert.IsTrue(doc.GetNodes("/Root/Level1").Count == 2);

			// Test checked addition of Level2 node.
			doc.QueryCreateNode(doc.Root, "Level2");
			Assert.IsTrue(doc.GetNodes("/Root/Level2").Count == 1);

			// Test checked addition of Level2 node (should
			// fail to add another node.
			doc.QueryCreateNode(doc.Root, "Level2");
			Assert.IsTrue(doc.GetNodes("/Root/Level2").Count == 1);
		}

		[Test]
		/// <summary>
		/// This test checks the creatomn of a node.
		/// </summary>
		public void Test_SetNode_Disallow_Blanks()
		{
			string xml = @"<Root></Root>";
			EZDom doc = new EZDom();
			doc.LoadXml(xml);

			// All nodes should be created.
			doc.SetNodeValue("Level1", "");
			Assert.IsTrue(doc.GetNodes("/Root/Level1").Count == 0);
			doc.SetNodeValue("Level1", "Level1");
			Assert.IsTrue(doc.GetNodes("/Root/Level1").Count == 1);
			Assert.AreEqual("Level1", doc.GetNodeValue("/Root/Level1"));
		}

		[Test]
		/// <summary>
		/// This test checks the creatomn of a node.
		/// </summary>
		public void Test_SetNode_Allow_Blanks()
		{
			string xml = @"<Root></Root>";
			EZDom doc = new EZDom();
			doc.LoadXml(xml);

			// All nodes should be created.
            // allowing blank on the whole document causes ExceptionHandling to throw an exception for blank XML fragments, so setting on local node:
            var rootnode = ((XmlNode)doc).SelectSingleNode("Root");
            var rootEZNode = new EZNode(rootnode);
			// With blanks allowed the empty value still creates the element, and a later set
			// replaces its text instead of adding a sibling.
			rootEZNode.SetNodeValue("Level1", "", true);
			Assert.IsTrue(doc.GetNodes("/Root/Level1").Count == 1);
			Assert.AreEqual("", doc.GetNodeValue("/Root/Level1"));

			rootEZNode.SetNodeValue("Level1", "Something", true);
			Assert.IsTrue(doc.GetNodes("/Root/Level1").Count == 1);
			Assert.AreEqual("Something", doc.GetNodeValue("/Root/Level1"));
		}
	}
}
