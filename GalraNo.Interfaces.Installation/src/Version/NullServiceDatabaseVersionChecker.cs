/*
 * Satisfies IServiceDatabaseVersionChecker without touching any database: every install path
 * counts as up to date, and the version string is empty.
 */
using GalraNo.Interfaces.Installation.Contracts.Version;

namespace GalraNo.Interfaces.Installation.Version
{
    public class NullServiceDatabaseVersionChecker : IServiceDatabaseVersionChecker
    {
        public bool CheckVersionIsUpToDate(string installPath)
        {
            return true;
        }

        public string GetVersionString()
        {
            return string.Empty;
        }
    }
}
