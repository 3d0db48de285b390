/*
 * Derives the gateway and administration URLs from the environment prefix of the main service
 * name.
 */
using GalraNo.Interfaces.MRI.Contracts.Hie;
using GalraNo.Interfaces.MRI.Contracts.Services;
using GalraNo.Interfaces.MRI.Helpers;
using System.Management;

namespace GalraNo.Interfaces.MRI.Hie
{
    public class HieGatewayEnvironmentProvider : IHieGatewayEnvironmentProvider
    {
        public HieGatewayEnvironment GetHieGatewayEnvironment(RosettaServiceSet serviceSet)
        {
            string databasePrefix = RosettaServiceNameHelper.GetDatabasePrefixFromMainServiceName(serviceSet.MainServiceName);

            return new HieGatewayEnvironment()
            {
                HieGatewayUrl = HIEEnvironmentHelper.GetHIEURLFromEnvironment(databasePrefix),
                HieAdministrationUrl = HIEEnvironmentHelper.GetHIEAdminURLFromEnvironment(databasePrefix)
            };
        }
    }
}
