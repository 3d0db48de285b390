using System;
using System.IO;
using GalraNo.Interfaces.Installation.Process;
using GalraNo.Interfaces.Installation.Process.Install;
using GalraNo.Interfaces.Installation.Process.Uninstall;
using GalraNo.Interfaces.Installation.Process.Update;

namespace GalraNo.Interfaces.Installation.SilentInstaller
{
    /// <summary>The process a silent run executes, picked by its operation.</summary>
    public class DeploymentProcessFactory
    {
        public BaseProcess GetDeploymentProcess(ConfigArguments arguments, TextWriter writer)
        {
            switch (arguments.Operation)
            {
                case Operation.Install:
                    return new InstallProcess();
                case Operation.Update:
                    return new NgShareUpdateProcess(writer);
                case Operation.Uninstall:
                    return new UninstallProcess();
                default:
                    throw new ArgumentOutOfRangeException("arguments", arguments.Operation, "Unknown operation.");
            }
        }
    }
}
