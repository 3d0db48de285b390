using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.Process
{
    /// <summary>What the installer calls on BaseProcess (the members its implementations share).</summary>
    public interface IProcess
    {
        void Cancel();
        DeploymentProcessState Execute();
        void LoadConfiguration(RosettaInstallConfiguration configuration);
        event EventHandler<ProgressEventArgs> ProgressChanged;
    }
}
