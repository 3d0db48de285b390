/*
 * Unit tests for InstallServiceComponent that drive it only through two Rhino Mocks collaborators:
 * a factory that turns the install configuration into a list of services, and an installer that
 * installs or uninstalls one service at a time. Each test follows the same order: build the
 * configuration and a three-service list, script the mocks, construct the component, call
 * LoadConfiguration, subscribe a ProgressHelper to ProgressChanged, then call Execute and
 * sometimes Revert. The assertions pin down when installation stops, which services Revert undoes
 * and how many progress events are raised. They also check that failures and exceptions come back
 * as an Error result with a message rather than escaping.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process.Install
{
  using System;
  using System.Collections.Generic;
  using System.Linq;
  using NUnit.Framework;
  using GalraNo.Interfaces.Installation.Contracts.Configuration;
  using GalraNo.Interfaces.Installation.Contracts.WindowsService;
  using GalraNo.Interfaces.Installation.Process.Install;
  using Rhino.Mocks;
  using GalraNo.Interfaces.Installation.Contracts.Core;

  /// <summary>
  /// Tests the <see cref="GalraNo.Interfaces.Installation.Process.Install.InstallServiceComponent"/> class.
  /// </summary>
  [TestFixture]
  public class TestInstallServiceComponent
  {
    /// <summary>
    /// The Service Installer
    /// </summary>
    IRosettaServiceInstaller rosettaServiceInstaller;

    /// <summary>
    /// The Installer List Factory
    /// </summary>
    IServiceInstallInfoListFactory serviceListFactory;

    /// <summary>
    /// The Configuration.
    /// </summary>
    RosettaInstallConfiguration config;

    /// <summary>
    /// The Service Setup Info List.
    /// </summary>
    List<ServiceInstallInfo> serviceList;

    /// <summary>
    /// Progress Helper.
    /// </summary>
    ProgressHelper progressHelper;

    /// <summary>
    /// Member for the System Under Test.
    /// </summary>
    InstallServiceComponent sut;

    /// <summary>
    /// Defines the <see cref="SetUp"/>
    /// </summary>
    [SetUp]
    public void SetUp()
    {
      // New mocks are made before every test because NUnit reuses one fixture instance, so
      // expectations and recorded calls from an earlier test would otherwise still be present.
      this.rosettaServiceInstaller = MockRepository.GenerateMock<IRosettaServiceInstaller>();
      this.serviceListFactory = MockRepository.GenerateMock<IServiceInstallInfoListFactory>();
      // Cleared so a test that never creates its own helper cannot see events recorded by a
      // previous test through this shared field.
      this.progressHelper = null;
    }

    /// <summary>
    /// The Test_Null_Rosetta_Service_Installer_Throws_Exception
    /// </summary>
    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Rosetta_Service_Installer_Throws_Exception()
    {
      // The ExpectedException attribute means the test passes only if the constructor itself
      // rejects the null installer; no other call is made.
      this.sut = new InstallServiceComponent( null, this.serviceListFactory );
    }

    /// <summary>
    /// The Test_Null_Service_List_Factory_Throws_Exception
    /// </summary>
    [Test]
    [ExpectedException(typeof(ArgumentNullException))]
    public void Test_Null_Service_List_Factory_Throws_Exception()
    {
      this.sut = new InstallServiceComponent( this.rosettaServiceInstaller, null );
    }

    /// <summary>
    /// The Test_Execute_Handles_UnExpected_Exception
    /// </summary>
    [Test]
    public void Test_Execute_Handles_UnExpected_Exception()
    {
      this.config = this.GetInstallConfig();

      // The factory throws instead of returning a list. The test has no ExpectedException, so
      // Execute must catch this and report it through its result; an escaping exception fails the
      // test.
      this.serviceListFactory.Expect( s => s.GetServiceInstallInfoList( this.config ) ).Throw( new Exception() );

      this.sut = new InstallServiceComponent( this.rosettaServiceInstaller, this.serviceListFactory );

      // LoadConfiguration has to run before Execute, because the factory expectation only matches
      // when it receives this same config instance.
      this.sut.LoadConfiguration( this.config );

      OperationResult executeResult = this.sut.Execute();

      Assert.AreEqual( executeResult.Status, OperationStatus.Error );
      // Execute must fill Error with a message, not leave it as the empty string used by
      // successful results.
      Assert.AreNotEqual( executeResult.Error, string.Empty );
    }

    /// <summary>
    /// The Test_Execute_Handles_Service_Install_Failure
    /// </summary>
    [Test]
    public void Test_Execute_Handles_Service_Install_Failure()
    {
      this.config = this.GetInstallConfig();

      this.serviceList = this.GetServiceList();

      this.progressHelper = new ProgressHelper();

      this.serviceListFactory.Expect( s => s.GetServiceInstallInfoList( this.config ) ).Return( this.serviceList );

      // Only the first two services are scripted, with the second failing. The third has no
      // expectation because Execute is expected to stop before reaching it.
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[0] ) ).Return( this.GetSuccessResult() );
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[1] ) ).Return( this.GetFailureResult() );

      this.sut = new InstallServiceComponent( this.rosettaServiceInstaller, this.serviceListFactory );

      this.sut.LoadConfiguration( this.config );

      // Subscribing before Execute makes the helper record every progress event Execute raises.
      this.sut.ProgressChanged += this.progressHelper.ProgressHelper_ProgressUpdated;

      OperationResult executeResult = this.sut.Execute();

      Assert.AreEqual( executeResult.Status, OperationStatus.Error );
      Assert.AreNotEqual( executeResult.Error, string.Empty );

      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[0] ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[1] ) );
      // Proves that Execute stops at the first failed install and does not continue with the
      // remaining services.
      this.rosettaServiceInstaller.AssertWasNotCalled( r => r.Install( this.serviceList[2] ) );

      // There are two events for two install attempts. The failing attempt still reports progress,
      // so one event is expected per Install call, not per success.
      Assert.AreEqual( this.progressHelper.EventCalls.Count, 2 );
      Assert.AreNotEqual( this.progressHelper.EventCalls[0].CurrentStateInfo, string.Empty );
      Assert.AreNotEqual( this.progressHelper.EventCalls[1].CurrentStateInfo, string.Empty );

    }

    /// <summary>
    /// The Test_Execute
    /// </summary>
    [Test]
    public void Test_Execute()
    {
      this.config = this.GetInstallConfig();

      this.serviceList = this.GetServiceList();

      this.progressHelper = new ProgressHelper();

      this.serviceListFactory.Expect( s => s.GetServiceInstallInfoList( this.config ) ).Return( this.serviceList );

      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[0] ) ).Return( this.GetSuccessResult() );
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[1] ) ).Return( this.GetSuccessResult() );
      // All three installs succeed, so Execute should visit every service in turn and report
      // Success.
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[2] ) ).Return( this.GetSuccessResult() );

      this.sut = new InstallServiceComponent( this.rosettaServiceInstaller, this.serviceListFactory );

      this.sut.LoadConfiguration( this.config );

      this.sut.ProgressChanged += this.progressHelper.ProgressHelper_ProgressUpdated;

      OperationResult executeResult = this.sut.Execute();

      Assert.AreEqual( executeResult.Status, OperationStatus.Success );
      
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[0] ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[1] ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[2] ) );

      // Three successful installs give three events, each of which must carry non-empty state
      // text.
      Assert.AreEqual( this.progressHelper.EventCalls.Count, 3 );
      Assert.AreNotEqual( this.progressHelper.EventCalls[0].CurrentStateInfo, string.Empty );
      Assert.AreNotEqual( this.progressHelper.EventCalls[1].CurrentStateInfo, string.Empty );
      Assert.AreNotEqual( this.progressHelper.EventCalls[2].CurrentStateInfo, string.Empty );
    }

    /// <summary>
    /// The Test_Revert
    /// </summary>
    [Test]
    public void Test_Revert()
    {
      this.config = this.GetInstallConfig();

      this.serviceList = this.GetServiceList();

      this.progressHelper = new ProgressHelper();

      this.serviceListFactory.Expect( s => s.GetServiceInstallInfoList( this.config ) ).Return( this.serviceList );

      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[0] ) ).Return( this.GetSuccessResult() );
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[1] ) ).Return( this.GetSuccessResult() );
      // The third install fails, which leaves Service1 and Service2 installed and gives Revert
      // something to undo.
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[2] ) ).Return( this.GetFailureResult() );

      // Uninstall is scripted by service name, not by the ServiceInstallInfo object, so the
      // expectation is keyed on the ServiceName string.
      this.rosettaServiceInstaller.Expect( r => r.UnInstall( this.serviceList[0].ServiceName ) ).Return( this.GetSuccessResult() );
      this.rosettaServiceInstaller.Expect( r => r.UnInstall( this.serviceList[1].ServiceName ) ).Return( this.GetSuccessResult() );

      this.sut = new InstallServiceComponent( this.rosettaServiceInstaller, this.serviceListFactory );

      this.sut.LoadConfiguration( this.config );

      this.sut.ProgressChanged += this.progressHelper.ProgressHelper_ProgressUpdated;

      OperationResult executeResult = this.sut.Execute();

      // Revert is called on the same instance after Execute. It must rely on state kept from that
      // run to know which services were actually installed.
      OperationResult revertResult = this.sut.Revert();

      Assert.AreEqual( executeResult.Status, OperationStatus.Error );
      Assert.AreEqual( revertResult.Status, OperationStatus.Success );

      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[0] ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[1] ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[2] ) );
      
      this.rosettaServiceInstaller.AssertWasCalled( r => r.UnInstall( this.serviceList[0].ServiceName ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.UnInstall( this.serviceList[1].ServiceName ) );
      // Service3's install failed, so Revert must not try to uninstall it. Only the services whose
      // install succeeded are undone.
      this.rosettaServiceInstaller.AssertWasNotCalled( r => r.UnInstall( this.serviceList[2].ServiceName ) );

      // Five events: three install attempts plus two uninstalls. Revert reports progress through
      // the same event as Execute.
      Assert.AreEqual( this.progressHelper.EventCalls.Count, 5 );
    }

    /// <summary>
    /// The Test_Revert_Handles_Service_Uninstall_Exception
    /// </summary>
    [Test]
    public void Test_Revert_Handles_Service_Uninstall_Exception()
    {
      this.config = this.GetInstallConfig();

      this.serviceList = this.GetServiceList();

      this.progressHelper = new ProgressHelper();

      this.serviceListFactory.Expect( s => s.GetServiceInstallInfoList( this.config ) ).Return( this.serviceList );

      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[0] ) ).Return( this.GetSuccessResult() );
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[1] ) ).Return( this.GetSuccessResult() );
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[2] ) ).Return( this.GetFailureResult() );

      this.rosettaServiceInstaller.Expect( r => r.UnInstall( this.serviceList[0].ServiceName ) ).Return( this.GetSuccessResult() );
      // The second uninstall throws. Revert must absorb this into an Error result just as Execute
      // does with the factory exception.
      this.rosettaServiceInstaller.Expect( r => r.UnInstall( this.serviceList[1].ServiceName ) ).Throw( new Exception() );

      this.sut = new InstallServiceComponent( this.rosettaServiceInstaller, this.serviceListFactory );

      this.sut.LoadConfiguration( this.config );

      this.sut.ProgressChanged += this.progressHelper.ProgressHelper_ProgressUpdated;

      OperationResult executeResult = this.sut.Execute();

      OperationResult revertResult = this.sut.Revert();

      Assert.AreEqual( executeResult.Status, OperationStatus.Error );
      Assert.AreEqual( revertResult.Status, OperationStatus.Error );
      Assert.AreNotEqual( revertResult.Error, string.Empty );

      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[0] ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[1] ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[2] ) );
      
      this.rosettaServiceInstaller.AssertWasCalled( r => r.UnInstall( this.serviceList[0].ServiceName ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.UnInstall( this.serviceList[1].ServiceName ) );
      this.rosettaServiceInstaller.AssertWasNotCalled( r => r.UnInstall( this.serviceList[2].ServiceName ) );

      // Still five events, so the throwing uninstall is counted as an attempt, the same as one
      // that returns normally.
      Assert.AreEqual( this.progressHelper.EventCalls.Count, 5 );
    }

    /// <summary>
    /// The Test_Revert_Handles_Service_Uninstall_Failure
    /// </summary>
    [Test]
    public void Test_Revert_Handles_Service_Uninstall_Failure()
    {
      this.config = this.GetInstallConfig();

      this.serviceList = this.GetServiceList();

      this.progressHelper = new ProgressHelper();

      this.serviceListFactory.Expect( s => s.GetServiceInstallInfoList( this.config ) ).Return( this.serviceList );

      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[0] ) ).Return( this.GetSuccessResult() );
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[1] ) ).Return( this.GetSuccessResult() );
      this.rosettaServiceInstaller.Expect( r => r.Install( this.serviceList[2] ) ).Return( this.GetFailureResult() );

      // Here the first uninstall returns a failure result while the second succeeds. This checks
      // that one failed uninstall does not stop Revert from trying the other installed service.
      this.rosettaServiceInstaller.Expect( r => r.UnInstall( this.serviceList[0].ServiceName ) ).Return( this.GetFailureResult() );
      this.rosettaServiceInstaller.Expect( r => r.UnInstall( this.serviceList[1].ServiceName ) ).Return( this.GetSuccessResult() );
      // This expectation is set for Service3 even though the assertions below require Revert never
      // to call it. It adds a scripted return, not a requirement.
      this.rosettaServiceInstaller.Expect( r => r.UnInstall( this.serviceList[2].ServiceName ) ).Return( this.GetSuccessResult() );

      this.sut = new InstallServiceComponent( this.rosettaServiceInstaller, this.serviceListFactory );

      this.sut.LoadConfiguration( this.config );

      this.sut.ProgressChanged += this.progressHelper.ProgressHelper_ProgressUpdated;

      OperationResult executeResult = this.sut.Execute();

      OperationResult revertResult = this.sut.Revert();

      Assert.AreEqual( executeResult.Status, OperationStatus.Error );
      // Any failed uninstall turns the overall Revert status into Error, even though the other
      // uninstall succeeded.
      Assert.AreEqual( revertResult.Status, OperationStatus.Error );
      Assert.AreNotEqual( revertResult.Error, string.Empty );

      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[0] ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[1] ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.Install( this.serviceList[2] ) );
      
      this.rosettaServiceInstaller.AssertWasCalled( r => r.UnInstall( this.serviceList[0].ServiceName ) );
      this.rosettaServiceInstaller.AssertWasCalled( r => r.UnInstall( this.serviceList[1].ServiceName ) );
      // Even with all three uninstalls scripted, Service3 must be skipped because its install
      // failed during Execute.
      this.rosettaServiceInstaller.AssertWasNotCalled( r => r.UnInstall( this.serviceList[2].ServiceName ) );

      // Five events: three install attempts plus both uninstall attempts. The failed uninstall of
      // Service1 still counts as one.
      Assert.AreEqual( this.progressHelper.EventCalls.Count, 5 );
    }

    /// <summary>
    /// The GetInstallConfig
    /// </summary>
    /// <returns>The <see cref="RosettaInstallConfiguration"/></returns>
    private RosettaInstallConfiguration GetInstallConfig()
    {
      // The factory is a mock keyed on this exact instance, so these field values are never read
      // by the tests. They only need to form a complete configuration object.
      return new RosettaInstallConfiguration()
      {
        InstallPath = @"c:\MyPath",
        StartUpType = WindowsServiceStartupType.AutoStart,
        WindowsCredentials = new WindowsCredentials()
        {
          AccountType = WindowsServiceAccountType.NetworkService,
          UserName = @"TestUser",
          Password = @"Salt"
        }

      };
    }

    /// <summary>
    /// The GetServiceList
    /// </summary>
    /// <returns>The <see cref="List{ServiceInstallInfo}"/></returns>
    private List<ServiceInstallInfo> GetServiceList()
    {
      // Three entries let the tests make the install fail at the second or third position, and
      // check that later services are skipped or earlier ones undone. The distinct names keep the
      // name-based uninstall expectations apart.
      return new List<ServiceInstallInfo>()
      {
        new ServiceInstallInfo() { ServiceName = "Service1" },
        new ServiceInstallInfo() { ServiceName = "Service2" },
        new ServiceInstallInfo() { ServiceName = "Service3" },
      };
    }

    /// <summary>
    /// The <see cref="GetSuccessResult"/>
    /// </summary>
    /// <returns>The <see cref="OperationResult"/></returns>
    private OperationResult GetSuccessResult()
    {
      // An empty Error on success gives the value that the failure assertions compare against with
      // AreNotEqual.
      return new OperationResult()
      {
        Status = OperationStatus.Success,
        Error = string.Empty
      };
    }

    /// <summary>
    /// The <see cref="GetFailureResult"/>
    /// </summary>
    /// <returns>The <see cref="OperationResult"/></returns>
    private OperationResult GetFailureResult()
    {
      // Any non-empty Error text works here. The tests only check that the status is Error and
      // that the component passes on a message.
      return new OperationResult()
      {
        Status = OperationStatus.Error,
        Error = @"Uh Oh."
      };
    }

  }
}
