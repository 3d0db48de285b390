namespace GalraNo.Interfaces.UnitTests.Interfaces.Installation.Process
{
    using System.Collections.Generic;
    using GalraNo.Interfaces.Installation.Process;
    using GalraNo.Interfaces.Installation.Contracts.Configuration;
    using GalraNo.Interfaces.Installation.Contracts.Process;

    /// <summary>
    /// BaseProcess helper file to get around the base directory checking in the LoadConfiguratino method
    /// </summary>
    public class BaseProcessHelper : BaseProcess
    {
        public BaseProcessHelper(List<IProcessComponent> components) : base(components)
        {
        }

        /// <summary>
        /// Always returns true, so the empty configuration built in the tests is accepted as valid.
        /// </summary>
        public override bool ValidateConfiguration(RosettaInstallConfiguration configuration)
        {
            return true;
        }
    }
}
