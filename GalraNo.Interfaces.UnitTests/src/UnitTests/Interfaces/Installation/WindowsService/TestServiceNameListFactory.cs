/*
 * Checks that ServiceNameListFactory builds the full service set from the selected main service
 * name. The list must hold three names: the main one plus the FTP and monitor names derived from
 * it.
 */
using System;
using GalraNo.Interfaces.Installation.WindowsService;
using NUnit.Framework;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.MRI.Core;
using GalraNo.Interfaces.MRI.Helpers;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.WindowsService
{
    [TestFixture]
    public class TestServiceNameListFactory
    {
        private ServiceNameListFactory sut = new ServiceNameListFactory();

        [Test]
        public void Test_Get_Service_Name_List()
        {
            // The expected FTP and monitor names come from the same RosettaServiceNameHelper
            // functions rather than literals. The test therefore follows any change in their
            // naming rule.
            var mainServiceName = "Plinko.PIR.5." + MainRosettaService.ServiceNameKeyWord;

            var list = sut.GetServiceNameList(new RosettaInstallConfiguration
            {
                SelectedMainServiceName = mainServiceName
            });

            Assert.AreEqual(list.Count, 3);
            Assert.IsTrue(list.Contains(mainServiceName));
            Assert.IsTrue(list.Contains(RosettaServiceNameHelper.GetFTPServiceNameFromMainServiceName(mainServiceName)));
            Assert.IsTrue(list.Contains(RosettaServiceNameHelper.GetMonitorServiceNameFromMainServiceName(mainServiceName)));
        }
    }
}
