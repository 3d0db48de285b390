using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.MRI.Hie;
using NUnit.Framework;

namespace GalraNo.Interfaces.UnitTests.Interfaces.MRI.Hie
{
	[TestFixture]
	public class TestHieGatewayEnvironmentProvider
	{
		HieGatewayEnvironmentProvider sut;

		[Test]
		public void Test_Get_Hie_Gateway_Environment()
		{
			var rosettaServiceSet = GetServiceSet();
			// Built inside the test; there is no SetUp for this fixture.
			sut = new HieGatewayEnvironmentProvider ();

			var hieGatewayEnvironment = sut.GetHieGatewayEnvironment(rosettaServiceSet);

			Assert.AreEqual(hieGatewayEnvironment.HieGatewayUrl, "http://localhost/serv.db.1.HIEGateway");
			Assert.AreEqual(hieGatewayEnvironment.HieAdministrationUrl, "http://localhost/serv.db.1.HIEAdministration");
		}
		
		RosettaServiceSet GetServiceSet()
		{
			// Only MainServiceName is filled in; the FTP and monitor names stay unset, so the
			// expected URLs depend on the main name alone.
			var rosettaServiceSet = new RosettaServiceSet { MainServiceName = "serv.db.1.RosettaService" };

			return rosettaServiceSet;
		}
	}
}
