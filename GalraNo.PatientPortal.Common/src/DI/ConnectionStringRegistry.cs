/*
 * Registers every configured connection string with StructureMap as a named singleton, both as the
 * full settings object and as the raw string.
 */
using GalraNo.Core.DI;
using StructureMap;
using StructureMap.Configuration.DSL;
using StructureMap.Pipeline;
using System.Configuration;

namespace GalraNo.PatientPortal.Common.DI
{
    public sealed class ConnectionStringRegistry : Registry
    {
        #region .ctor

        public ConnectionStringRegistry()
            : this(ConfigurationManager.ConnectionStrings)
        {
        }

        public ConnectionStringRegistry(ConnectionStringSettingsCollection connectionStrings)
        {
            foreach (ConnectionStringSettings css in connectionStrings)
            {
                this.For<ConnectionStringSettings>().LifecycleIs(new SingletonLifecycle()).Use(css).Named("ConnectionStringSettings/" + css.Name);
                // For an entry named Main, the string resolves under "ConnectionStrings/Main" and
                // the settings object under "ConnectionStringSettings/Main".
                this.For<string>().LifecycleIs(new SingletonLifecycle()).Use<string>(css.ConnectionString).Named("ConnectionStrings/" + css.Name);
            }
        }

        #endregion
    }
}
