/*
 * Initializes the StructureMap container with the AutoMapper registry, built from
 * AutoMapperConfig.SetupMappings, and the application registry, then logs that setup finished.
 */
using System.Web;
using AutoMapper;
using StructureMap;
using StructureMap.Configuration.DSL;
using GalraNo.Hie.Core;
using log4net;

namespace GalraNo.Hie.Gateway.Administration.Core
{
    public static class Bootstrapper
    {
        #region Methods

        public static void ConfigureStructureMap()
        {
            // ObjectFactory is static, so this configures the container shared by the whole
            // application.
            ObjectFactory.Initialize(x =>
            {
                x.AddRegistry(new AutomapperDslRegistry(AutoMapperConfig.SetupMappings));
                x.AddRegistry<ApplicationRegistry>();
            });

            LogManager.GetLogger(typeof(Bootstrapper)).Debug("Configured Structured Map");
        }

        #endregion Methods
    }
}
