/*
 * Concrete BaseProcess for tests, letting a test set the process's component list directly through
 * the constructor.
 */
namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process
{
    #region NameSpaces

    using System.Collections.Generic;
    using GalraNo.Interfaces.Installation.Process;
    using GalraNo.Interfaces.Installation.Contracts.Process;

    #endregion

    internal class BaseProcessHelper : BaseProcess
    {
        public BaseProcessHelper(List<IProcessComponent> components)
        {
            this.Components = components;
        }
    }
}
