using System.Reflection;

namespace GalraNo.Interfaces.Common
{
    /// <summary>The version of the Rosetta interface engine build, as the services report it.</summary>
    public static class RosettaVersionManager
    {
        /// <summary>The version of this assembly (the engine's common library), e.g. "5.8.0.0".</summary>
        public static string GalraNoVersionString
        {
            get { return typeof(RosettaVersionManager).Assembly.GetName().Version.ToString(); }
        }
    }
}
