using System;

namespace GalraNo.Interfaces.Installation.Contracts.Core
{
    /// <summary>What the installer calls on BackUpConfigComponent, BaseFileListAction, BaseProcess, CreateBlankConfigFileComponent and others (the members its implementations share).</summary>
    public interface IProgressEventHandler
    {
        event EventHandler<ProgressEventArgs> ProgressChanged;
    }
}
