using System.IO;
using System.Reflection;

namespace GalraNo.Interfaces.RosettaClient
{
    /// <summary>
    /// Where the Rosetta Windows services are installed: the console's own folder, as the Rosetta
    /// environment (GalraNo.Interfaces.MRI) finds the services there too.
    /// </summary>
    public static class RosettaWindowsServiceManager
    {
        public static string ServicePath
        {
            get { return Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location); }
        }
    }
}
