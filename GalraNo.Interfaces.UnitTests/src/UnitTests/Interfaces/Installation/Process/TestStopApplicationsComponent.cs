/*
 * NUnit tests check StopApplicationsComponent against Rhino Mocks mocks of its application-list
 * factory and Windows process manager, covering the constructor's null guards, Execute and Revert.
 * SetUp builds fresh mocks, a ProgressHelper and a new component before every test, loads a
 * default configuration and subscribes the helper to ProgressChanged, so each test starts with no
 * recorded progress events. The Execute tests make GetApplicationsList throw, return null or
 * return three names. They then check the result status, the error text, that progress was
 * reported, and which names reached StopAllProcessesWithName.
 */
using System;
using System.Collections.Generic;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;
using GalraNo.Interfaces.Installation.Contracts.Windows;
using GalraNo.Interfaces.Installation.Process;
using NUnit.Framework;
using Rhino.Mocks;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process
{
	[TestFixture]
	public class TestStopApplicationsComponent
	{
		#region Setup/Teardown

		[SetUp]
		public void SetUp()
		{
			applicationListFactory = MockRepository.GenerateMock<IApplicationsListFactory>();
			windowsProcessManager = MockRepository.GenerateMock<IWindowsProcessManager>();
			progressHelper = new ProgressHelper();

			sut = new StopApplicationsComponent(applicationListFactory, windowsProcessManager);
			// The configuration is a default-constructed instance shared by all tests in this
			// fixture; none of them change it.
			sut.LoadConfiguration(configuration);
			// Subscribing after construction means only events raised by LoadConfiguration are
			// missed; everything Execute raises is counted.
			sut.ProgressChanged += progressHelper.ProgressHelper_ProgressUpdated;
		}
		#endregion //Setup/Teardown

		#region Constructor
		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Application_List_Factory_Throws_Exception()
		{
			sut = new StopApplicationsComponent(null, windowsProcessManager);
		}

		[Test]
		[ExpectedException(typeof(ArgumentNullException))]
		public void Test_Null_Windows_Process_Manager_Throws_Exception()
		{
			sut = new StopApplicationsComponent(applicationListFactory, null);
		}
		#endregion //Constructor

		#region Execute
		[Test]
		public void Test_Execute_Handles_Unexpected_Exception()
		{
			//Arrange
			applicationListFactory.Expect(a => a.GetApplicationsList()).Throw(new Exception("Plug"));

			//Act
			var result = sut.Execute();

			//Assert
			Assert.AreEqual(OperationStatus.Failed, result.Status);
			// The result's error has to carry the thrown exception's own message, not just a
			// generic failure text.
			Assert.IsTrue(result.Error.Contains("Plug"));
			Assert.IsTrue(progressHelper.EventCalls.Count > 0);
		}

		[Test]
		public void Test_Execute_Fails_When_Application_List_Is_Null()
		{
			//Arrange
			applicationListFactory.Expect(a => a.GetApplicationsList()).Return((null));

			//Act
			var result = sut.Execute();

			//Assert
			Assert.AreEqual(OperationStatus.Failed, result.Status);
			// A null list must fail with an error whose text mentions "null", not with an
			// unhandled exception.
			Assert.IsTrue(result.Error.Contains("null"));
			Assert.IsTrue(progressHelper.EventCalls.Count > 0);
		}

		[Test]
		public void Test_Execute_Fails_When_Stop_Application_Fails()
		{
			//Arrange
			var appList = GetApplicationList();
			applicationListFactory.Expect(a => a.GetApplicationsList()).Return(appList);

			// Only the second name is scripted to throw; calls with the other names return
			// defaults from the mock.
			windowsProcessManager.Expect(w => w.StopAllProcessesWithName(appList[1])).Throw(new Exception("Won't Stop. Can't Stop."));

			//Act
			var result = sut.Execute();

			//Assert
			Assert.AreEqual(OperationStatus.Failed, result.Status);
			Assert.IsTrue(result.Error.Length > 0);
			Assert.IsTrue(progressHelper.EventCalls.Count > 0);
			windowsProcessManager.AssertWasCalled(a=>a.StopAllProcessesWithName(appList[0]));
			windowsProcessManager.AssertWasCalled(a => a.StopAllProcessesWithName(appList[1]));
			// The third name is never tried, so the component has to stop at the first name that
			// fails rather than carry on.
			windowsProcessManager.AssertWasNotCalled(a => a.StopAllProcessesWithName(appList[2]));
		}

		[Test]
		public void Test_Execute()
		{
			//Arrange
			var appList = GetApplicationList();
			// No stop calls are scripted here, so each StopAllProcessesWithName call simply
			// returns and all three names count as stopped.
			applicationListFactory.Expect(a => a.GetApplicationsList()).Return(appList);

			//Act
			var result = sut.Execute();

			//Assert
			Assert.AreEqual(OperationStatus.Success, result.Status);
			Assert.IsTrue(progressHelper.EventCalls.Count > 0);
			windowsProcessManager.AssertWasCalled(a=>a.StopAllProcessesWithName(appList[0]));
			windowsProcessManager.AssertWasCalled(a => a.StopAllProcessesWithName(appList[1]));
			windowsProcessManager.AssertWasCalled(a => a.StopAllProcessesWithName(appList[2]));
		}
		#endregion //Execute

		#region Revert
		/// <summary>
		/// Revert has to report success with no dependency scripted at all.
		/// </summary>
		[Test]
		public void Test_Revert()
		{
			//Arrange

			//Act
			var result = sut.Revert();

			//Assert
			Assert.AreEqual(OperationStatus.Success, result.Status);
		}

		#endregion //Revert

		#region Test Data
		private StopApplicationsComponent sut;
		private IApplicationsListFactory applicationListFactory;
		private IWindowsProcessManager windowsProcessManager;
		private ProgressHelper progressHelper;
		private RosettaInstallConfiguration configuration = new RosettaInstallConfiguration();

		/// <summary>
		/// Three distinct names, two with spaces, let each call be checked by its index.
		/// </summary>
		private List<string> GetApplicationList()
		{
			return new List<string>{"AppNumberOne","This Is Two","Third Application"};
		}
		#endregion //Test Data
	}
}
