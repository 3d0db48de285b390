/*
 * Checks that enumerating the list returned by GetNodes with foreach visits as many EZNode items
 * as the list's Count reports.
 */
using System;
using NUnit.Framework;
using GalraNo.Interfaces.Common;
using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.UnitTest
{
	/// <summary>
	/// Test of EZNodeList
	/// </summary>
	[TestFixture]
	public class TestEZNodeList
	{
		[Test]
		public void TestEZNodeListEnumerator()
		{
			int i = 0;
			string xml = @"<Root><Level1><Level11>Level11</Level11><Level11>Level11-2</Level11></Level1><Level2>Level2</Level2></Root>";
			var doc = new EZDom();
			doc.LoadXml(xml);
			
            var nodes = doc.GetNodes("/Root/Level1/Level11");
	
			foreach(EZNode node in nodes)
			{
				i++;
			}

			// Both sides should be 2, since the XML holds two Level11 elements under Level1.
			Assert.AreEqual(i, doc.GetNodes("/Root/Level1/Level11").Count);
		}
	}
}
