/*
 * Checks the location name IDItem reports for each of the seven IDType values used in these tests,
 * reusing one variable for each new IDItem.
 */
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Interfaces.RosettaMgr;
using GalraNo.Interfaces.RosettaMgr.IDOptions;

namespace GalraNo.Interfaces.UnitTests.Interfaces.RosettaMgr.IDOptions
{
	[TestFixture]
	public class TestIDItem
	{
		[Test]
		public void Test_Get_iREM_Location()
		{
			// These are plain assertions in one test, so the first wrong mapping stops it and
			// hides the checks after it; AreEqual compares the names exactly, casing included.
			var id = new IDItem(IDType.SSN);
			Assert.AreEqual(id.GetiREMLocation(), "ssn");
			id = new IDItem(IDType.PersonNum);
			Assert.AreEqual(id.GetiREMLocation(), "personNumber");
			id = new IDItem(IDType.OtherID);
			Assert.AreEqual(id.GetiREMLocation(), "ngOtherID");
			id = new IDItem(IDType.OtherDBField);
			Assert.AreEqual(id.GetiREMLocation(), "otherDBValue");
			id = new IDItem(IDType.MedRecNum);
			Assert.AreEqual(id.GetiREMLocation(), "mrn");
			id = new IDItem(IDType.ExternalID);
			Assert.AreEqual(id.GetiREMLocation(), "externalIDs");
			id = new IDItem(IDType.PersonID);
			Assert.AreEqual(id.GetiREMLocation(), "ngPersonID");
		}
	}
}
