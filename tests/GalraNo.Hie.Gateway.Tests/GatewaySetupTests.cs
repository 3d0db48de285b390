using System;
using System.IO;
using System.Reflection;
using GalraNo.Hie.Core;
using Xunit;

namespace GalraNo.Hie.Gateway.Tests
{
    /// <summary>179: HIEGatewaySetup.exe's command line, run through its Main.</summary>
    [Collection("Registry")]
    public class GatewaySetupTests
    {
        private static string Run(params string[] args)
        {
            MethodInfo main = Assembly.Load("HIEGatewaySetup").GetType("GalraNo.Hie.Gateway.Setup.Program")
                    .GetMethod("Main", BindingFlags.NonPublic | BindingFlags.Static);
            TextWriter oldOut = Console.Out;
            TextReader oldIn = Console.In;
            var output = new StringWriter();
            try
            {
                Console.SetOut(output);
                Console.SetIn(new StringReader(Environment.NewLine));
                main.Invoke(null, new object[] { args });
            }
            finally
            {
                Console.SetOut(oldOut);
                Console.SetIn(oldIn);
            }
            return output.ToString();
        }

        [Fact]
        public void QuestionMarkPrintsUsageAndInstallsNothing()
        {
            WinRegistryManager.Delete("Launched");
            string output = Run("?");
            Assert.StartsWith("Accepted command line parameters are installGcw to install only HIE GCW or installGateway to install only HIE Gateway", output);
            Assert.DoesNotContain("installation finished", output);
            Assert.Null(WinRegistryManager.Get("Launched"));
        }

        [Fact]
        public void FailedStepIsReportedAndTheLaunchedMarkIsRemoved()
        {
            // An argument that selects no package: nothing to install, and with no install directory registered
            // the restore step fails; the run still ends by clearing its "Launched" mark.
            string installDir = WinRegistryManager.Get("HIEGatewayInstallDir");
            Microsoft.Win32.Registry.LocalMachine.CreateSubKey(WinRegistryManager.KeyPath).DeleteValue("HIEGatewayInstallDir", false);
            try
            {
                string output = Run("none");
                Assert.Contains("Unexpected exception", output);
                Assert.Contains("HIE Gateway installation finished.", output);
                Assert.Null(WinRegistryManager.Get("Launched"));
            }
            finally
            {
                if (installDir != null) WinRegistryManager.Set("HIEGatewayInstallDir", installDir);
            }
        }
    }
}
