using System;
using GalraNo.Interfaces.Installation.Contracts.Configuration;
using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.Process
{
    /// <summary>What the installer calls on BackUpConfigComponent, CreateBlankConfigFileComponent, FiveEightOneConfigComponent, FiveEightTwoConfigComponent and others (the members its implementations share).</summary>
    public interface IProcessComponent
    {
        OperationResult Execute();
        void LoadConfiguration(RosettaInstallConfiguration configuration);
        event EventHandler<ProgressEventArgs> ProgressChanged;
        OperationResult Revert();
    }
}
