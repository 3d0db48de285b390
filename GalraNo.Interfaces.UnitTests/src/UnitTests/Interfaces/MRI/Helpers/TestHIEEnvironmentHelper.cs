using GalraNo.Interfaces.MRI.Helpers;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Helpers
{
	[TestFixture]
	public class TestHIEEnvironmentHelper
	{
		[Test]
		public void Test_Get_HIE_Environment_From_Environment()
		{
			var environment = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment("dbhost-33#sql2008.database.7");

			Assert.AreEqual(environment, "dbhost-33.sql2008.database.7");
			
			environment = HIEEnvironmentHelper.GetHIEEnvironmentFromEnvironment("devbox.database.7");
			
			Assert.AreEqual(environment, "devbox.database.7");
		}

		[Test]
		public void Test_Replace_Pound_Sign()
		{
			var environment = HIEEnvironmentHelper.ReplacePoundSign("dbhost-33#sql2008.database.7");

			Assert.AreEqual(environment, "dbhost-33.sql2008.database.7");
			
			environment = HIEEnvironmentHelper.ReplacePoundSign("devbox.database.7");
			
			Assert.AreEqual(environment, "devbox.database.7");
		}
		
		[Test]
		public void Test_Get_HIE_URL_From_Environment()
		{
			var hieURL = HIEEnvironmentHelper.GetHIEURLFromEnvironment("dbhost-33#sql2008.database.7");

			// Trace: "dbhost-33#sql2008.database.7" becomes "dbhost-33.sql2008.database.7", then
			// gets the localhost prefix and the ".HIEGateway" suffix.
			Assert.AreEqual("http://localhost/dbhost-33.sql2008.database.7.HIEGateway", hieURL);
			
			hieURL = HIEEnvironmentHelper.GetHIEURLFromEnvironment("devbox.database.7");
			
			Assert.AreEqual("http://localhost/devbox.database.7.HIEGateway", hieURL);
		}

		[Test]
		public void Test_Get_HIE_Admin_URL_From_Environment()
		{
			// Same conversion as the gateway URL, differing only in the ".HIEAdministration"
			// suffix.
			var hieAdminURL = HIEEnvironmentHelper.GetHIEAdminURLFromEnvironment("dbhost-33#sql2008.database.7");

			Assert.AreEqual("http://localhost/dbhost-33.sql2008.database.7.HIEAdministration", hieAdminURL);
			
			hieAdminURL = HIEEnvironmentHelper.GetHIEAdminURLFromEnvironment("devbox.database.7");
			
			Assert.AreEqual("http://localhost/devbox.database.7.HIEAdministration", hieAdminURL);
		}
	}
}
