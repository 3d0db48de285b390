/*
 * Unit tests for ProcessStateDetailFormatter, which turns a DeploymentProcessState into report
 * text. The text is a "Result:" line built from GetSimpleStatusString, then the sentence from
 * GetDetailedStatusString and a blank line, then each log entry followed by two newlines. The
 * simple form collapses every status into "Success" or "Failure", and the detailed form gives each
 * status a fixed sentence. The final test lists the Windows services through WMI and calls
 * DefaultWindowsServiceProvider.GetRosettaServices with no assertions, so it fails only if one of
 * those calls throws.
 */
using System;
using System.ServiceProcess;
using System.Management;
using GalraNo.Hie.TestFramework;
using NUnit.Framework;
using Rhino.Mocks;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Helpers;
using GalraNo.Interfaces.MRI.Services;

namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Helpers
{
    [TestFixture]
    public class TestProcessStateDetailFormatter
    {
        [Test]
        public void Test_Get_Process_Detail_With_Success()
        {
            DeploymentProcessState input = new DeploymentProcessState();
            input.Status = DeploymentProcessStateStatus.DeploySuccess;

            string result = ProcessStateDetailFormatter.GetProcessDetail(input);

            // With an empty log nothing follows the detail line, so the output ends with exactly
            // two newlines after "Deployment Operation Succeeded".
            Assert.AreEqual(result, "Result: Success" + Environment.NewLine + "Deployment Operation Succeeded" + Environment.NewLine + Environment.NewLine);
        }

        [Test]
        public void Test_Get_Process_Detail_1()
        {
            DeploymentProcessState input = new DeploymentProcessState();
            input.Status = DeploymentProcessStateStatus.ErrorBothDeployAndUndo;
            // The entries must appear in the order they were added, each followed by a blank line.
            // The trailing space in this first entry is kept as it is, so the formatter must not
            // trim entries.
            input.Log.Add("Error doing something: ");
            input.Log.Add("Error doing something else.");
            input.Log.Add("One thing was sort of okay.");

            string result = ProcessStateDetailFormatter.GetProcessDetail(input);

            Assert.AreEqual(result, "Result: Failure" + Environment.NewLine + 
                "Deployment Operation Failed and Revert Operation also Failed" + Environment.NewLine + Environment.NewLine +
                "Error doing something: " + Environment.NewLine + Environment.NewLine +
                "Error doing something else." + Environment.NewLine + Environment.NewLine + 
                "One thing was sort of okay." + Environment.NewLine + Environment.NewLine);
        }

        [Test]
        public void Test_Get_Simple_Status_String()
        {
            // A failed deploy counts as "Failure" whether or not the revert succeeded; only the
            // detailed string tells the two apart.
            string result = ProcessStateDetailFormatter.GetSimpleStatusString(DeploymentProcessStateStatus.ErrorBothDeployAndUndo);
            Assert.AreEqual(result, "Failure");

            result = ProcessStateDetailFormatter.GetSimpleStatusString(DeploymentProcessStateStatus.ErrorDuringDeployUndoSucceeded);
            Assert.AreEqual(result, "Failure");

            result = ProcessStateDetailFormatter.GetSimpleStatusString(DeploymentProcessStateStatus.DeploySuccess);
            Assert.AreEqual(result, "Success");
        }

        [Test]
        public void Test_Get_Detail_Status_String()
        {
            Assert.AreEqual(ProcessStateDetailFormatter.GetDetailedStatusString(DeploymentProcessStateStatus.ErrorDuringDeployUndoSucceeded), "Deployment Operation Failed and was Successfully Reverted");
            Assert.AreEqual(ProcessStateDetailFormatter.GetDetailedStatusString(DeploymentProcessStateStatus.ErrorDuringDeployNoUndo), "Deployment Operation Failed");
            Assert.AreEqual(ProcessStateDetailFormatter.GetDetailedStatusString(DeploymentProcessStateStatus.ErrorBothDeployAndUndo), "Deployment Operation Failed and Revert Operation also Failed");
            Assert.AreEqual(ProcessStateDetailFormatter.GetDetailedStatusString(DeploymentProcessStateStatus.DeploySuccess), "Deployment Operation Succeeded");
            // UndoCancelled gets a "Status: Cancelled" wording that differs from the two other
            // cancellation sentences below it.
            Assert.AreEqual(ProcessStateDetailFormatter.GetDetailedStatusString(DeploymentProcessStateStatus.UndoCancelled), "Deployment Operation Status: Cancelled");
            Assert.AreEqual(ProcessStateDetailFormatter.GetDetailedStatusString(DeploymentProcessStateStatus.DeployCancelledUndoSucceeded), "Deployment Operation was Cancelled");
            Assert.AreEqual(ProcessStateDetailFormatter.GetDetailedStatusString(DeploymentProcessStateStatus.DeployUndoCancelled), "Deployment Operation was Cancelled and Revert Operation also Failed");
            // This status reports success with an added note, and the expected text itself
            // contains Environment.NewLine, so the detail line can span two lines.
            Assert.AreEqual(ProcessStateDetailFormatter.GetDetailedStatusString(DeploymentProcessStateStatus.ErrorDuringGatewayConfigNoUndo), "Deployment Operation Succeeded." + Environment.NewLine + "Note: HIEGateway Not Updated. Either No Installation Found Or Registry Entry Is Missing.");
        }

        [Test]
        public void Delete_This()
        {
            foreach (ServiceController s in ServiceController.GetServices())
            {
                // Each service name is quoted inside a WMI object path of the form
                // Win32_Service.Name='...', and the ManagementObject is disposed after its path is
                // read.
                using (ManagementObject service = new ManagementObject("Win32_Service.Name='" + s.ServiceName + "'"))
                {
                   string path =  service.Path.ToString();
      
                }
            }

            // Calls the real provider against the local machine, without mocks or assertions.
            DefaultWindowsServiceProvider provider = new DefaultWindowsServiceProvider();
            provider.GetRosettaServices();

        }

    }
}
