using GalraNo.Interfaces.Installation.Contracts.Core;

namespace GalraNo.Interfaces.Installation.Contracts.PreRequisites
{
    /// <summary>What the installer calls on AspMvcChecker, DotNetFourChecker, PreRequisiteChecker (the members its implementations share).</summary>
    public interface IPreRequisiteChecker
    {
        OperationResult CheckPreRequisites();
    }
}
