/*
 * Holds default SAML service-provider values: consumer URL, consumer index and issuer. CCP
 * interleaves ClientCertificateSecret.A and B for indices 0 to 11, A first, giving 24 characters.
 * SSCCP places this ahead of the AccountSettings string.
 */
using System.Text;
namespace GalraNo.Shared.AppAccess.SamlConsumer
{
    public class AppSettings
    {
        public string assertionConsumerServiceUrl = "http://localhost/ServiceProviderTest/SamlConsumption.aspx";
        public string assertionConsumerIndex = "1";
        public string issuer = "ServiceProviderTest";

        public string CCP
        {
            get
            {
                StringBuilder _CCP = new StringBuilder();
                char[] xp = ClientCertificateSecret.B;
                char[] xn = ClientCertificateSecret.A;
                for (int i = 0; i < 12; i++)
                {
                    _CCP.Append(xn[i]);
                    _CCP.Append(xp[i]);
                }
                return _CCP.ToString();
            }
        }
    }
}
