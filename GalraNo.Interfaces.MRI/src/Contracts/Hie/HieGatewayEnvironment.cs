/*
 * Holds the gateway and administration URLs derived for one environment.
 */
namespace GalraNo.Interfaces.MRI.Contracts.Hie
{
    public class HieGatewayEnvironment
    {
        public string HieGatewayUrl { get; set; }

        public string HieAdministrationUrl { get; set; }
    }
}
