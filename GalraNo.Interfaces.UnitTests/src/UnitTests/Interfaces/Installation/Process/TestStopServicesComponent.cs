/*
 * NUnit tests check StopServicesComponent, which gets service names from a factory for the loaded
 * configuration and stops each one through a Windows service controller, using Rhino Mocks mocks
 * for both. SetUp loads one configuration instance into a fresh component, and the factory
 * expectations match on that same config object. Each Execute path, whether it succeeds, fails or
 * throws, is expected to raise exactly one progress event. Stop calls are matched on the service
 * name and a 30 timeout, and the tests check that stopping ends at the first service whose stop
 * returns false.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.WindowsService;
using GalraNo.Interfaces.Installation.Process;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process
{
	[TestFixture]
	public class TestStopServicesComponent
	{
		#region Setup/Teardown

		[SetUp]
		public void SetUp()
		{
			serviceNameFactory = MockRepository.GenerateMock<IServiceNameListFactory>();
			serviceController = MockRepository.GenerateMock<IWindowsServiceController>();
			// The configuration is built before the component because LoadConfiguration needs it,
			// and the tests reuse it as the expected argument.
			config = GetInstallConfiguration();

			sut = new StopServicesComponent(serviceController, serviceNameFactory);
			sut.LoadConfiguration(config);
			progressHelper = new ProgressHelper();
			sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
		}

		#endregion //Setup/Teardown

		#region Constructor
		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Service_Controller_Throws_Exception()
		{
			sut = new StopServicesComponent(null, serviceNameFactory);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Service_Name_List_Factory_Throws_Exception()
		{
			sut = new StopServicesComponent(serviceController, null);
		}
		#endregion //Constructor

		#region Execute

		#region Failures
		[Test]
		public void Test_Execute_Fails_When_Service_List_Is_Empty()
		{
			//Arrange
			serviceNameFactory.Expect(s => s.GetServiceNameList(config)).Return(null);

			//Act
			var result = sut.Execute();

			//Assert
			Assert.AreEqual(result.Status,OperationStatus.Failed);
			Assert.IsTrue(result.Error.Contains("empty"));
			serviceNameFactory.AssertWasCalled(s=>s.GetServiceNameList(config));
			serviceController.AssertWasNotCalled(s=>s.StopService(Arg<string>.Is.Anything,Arg<int>.Is.Anything));
			// Exactly one progress event is expected even though the component stops no service.
			Assert.AreEqual(progressHelper.EventCalls.Count, 1);

		}

		[Test]
		public void Test_Execute_Handles_Unexpected_Exception()
		{
			//Arrange
			serviceNameFactory.Expect(s => s.GetServiceNameList(config)).Throw(new Exception("justice"));

			//Act
			var result = sut.Execute();

			//Assert
			Assert.AreEqual(result.Status, OperationStatus.Failed);
			// The exception's message must reach the result error, and only one progress event is
			// raised before the failure.
			Assert.IsTrue(result.Error.Contains("justice"));
			serviceNameFactory.AssertWasCalled(s => s.GetServiceNameList(config));
			Assert.AreEqual(progressHelper.EventCalls.Count, 1);
		}

		[Test]
		public void Test_Execute_Fails_When_Service_Stop_Fails()
		{
			//Arrange
			string error;
			var serviceList = GetServiceList();

			serviceNameFactory.Expect(s => s.GetServiceNameList(config)).Return(serviceList);
			serviceController.Expect(s => s.StopService(serviceList[0], expectedTimeout, out error)).Return(true);
			// Only the second service returns false, which marks its stop as failed.
			serviceController.Expect(s => s.StopService(serviceList[1], expectedTimeout, out error)).Return(false);
			// This expectation is set but never met. The assertions below require the loop to end
			// after the second service.
			serviceController.Expect(s => s.StopService(serviceList[2], expectedTimeout, out error)).Return(true);

			//Act
			var result = sut.Execute();

			//Assert
			Assert.AreEqual(result.Status, OperationStatus.Failed);
			// The mock supplies no error text through the out parameter, so "Stopping" must come
			// from the component's own failure message.
			Assert.IsTrue(result.Error.Contains("Stopping"));
			serviceNameFactory.AssertWasCalled(s=>s.GetServiceNameList(config));
			serviceController.AssertWasCalled(s=>s.StopService(serviceList[0],expectedTimeout,out error));
			serviceController.AssertWasCalled(s => s.StopService(serviceList[1], expectedTimeout, out error));
			serviceController.AssertWasNotCalled(s => s.StopService(serviceList[2], expectedTimeout, out error));
			// A failure partway through the list still yields a single progress event, not one per
			// service.
			Assert.AreEqual(progressHelper.EventCalls.Count, 1);
		}
		#endregion //Failures

		#region Success
		[Test]
		public void Test_Execute()
		{
			//Arrange
			string error;
			var serviceList = GetServiceList();

			serviceNameFactory.Expect(s => s.GetServiceNameList(config)).Return(serviceList);
			serviceController.Expect(s => s.StopService(serviceList[0], expectedTimeout, out error)).Return(true);
			serviceController.Expect(s => s.StopService(serviceList[1], expectedTimeout, out error)).Return(true);
			serviceController.Expect(s => s.StopService(serviceList[2], expectedTimeout, out error)).Return(true);

			//Act
			var result = sut.Execute();

			//Assert
			Assert.AreEqual(result.Status, OperationStatus.Success);
			serviceNameFactory.AssertWasCalled(s=>s.GetServiceNameList(config));
			serviceController.AssertWasCalled(s=>s.StopService(serviceList[0], expectedTimeout, out error));
			serviceController.AssertWasCalled(s => s.StopService(serviceList[1], expectedTimeout, out error));
			serviceController.AssertWasCalled(s => s.StopService(serviceList[2], expectedTimeout, out error));
			// Three successful stops still produce one progress event, so progress is not reported
			// per service.
			Assert.AreEqual(progressHelper.EventCalls.Count, 1);
		}
		#endregion //Success
		#endregion //Execute

		#region Revert
		[Test]
		public void Test_Revert()
		{
			//Arrange

			//Act
			var result = sut.Revert();

			//Assert
			Assert.AreEqual(result.Status, OperationStatus.Success);
		}
		#endregion //Revert

		#region _FIXTURE_
		private StopServicesComponent sut;
		private RosettaInstallConfiguration config;
		private IServiceNameListFactory serviceNameFactory;
		private IWindowsServiceController serviceController;
		private ProgressHelper progressHelper;
		/// <summary>
		/// Expectations match on exact arguments, so the component must pass this same timeout
		/// value or no stop call will match.
		/// </summary>
		private int expectedTimeout = 30;

		/// <summary>
		/// Only the main service name is set; the mocked factory ignores it and returns a fixed
		/// list.
		/// </summary>
		private RosettaInstallConfiguration GetInstallConfiguration()
		{
			return new RosettaInstallConfiguration
			       	{
			       		SelectedMainServiceName = "MyService"
			       	};
		}

		private List<string> GetServiceList()
		{
			// Three names let the tests check the first, middle and last positions separately.
			return new List<string> {"Service1","Service2","Service3"};
		}
		#endregion
	}
}
