/*
 * Registers two configuration providers in a StructureMap registry as prebuilt instances, so each
 * resolution of either type returns that same object rather than a newly built one.
 */
using GalraNo.Hie.Configuration;
using GalraNo.Hie.Configuration.ConfigProviders;
using GalraNo.Hie.Gateway.Contracts.Configuration;
using StructureMap.Configuration.DSL;
using System.Configuration;
using System;

namespace GalraNo.Hie.Gateway.AdminChannel
{
    public class HieGatewayConfigurationDslRegistry : Registry
    {
        public HieGatewayConfigurationDslRegistry()
        {
            var dbConfigProvider = new DbConfigProvider(string.Empty, "DefaultConnection");
            // The path is the AppDomain base directory joined by plain string concatenation with
            // the HieConfigPath app setting.
            For<HieConfigProvider<HieConfiguration>>().Use(new HieConfigProvider<HieConfiguration>(AppDomain.CurrentDomain.BaseDirectory + ConfigurationManager.AppSettings["HieConfigPath"]));
            this.For<DbConfigProvider>().Use(dbConfigProvider);
        }
    }
}
