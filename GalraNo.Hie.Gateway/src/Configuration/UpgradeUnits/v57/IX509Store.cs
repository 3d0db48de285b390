/*
 * Wraps a settable framework X509Store together with a lookup of one certificate by its name.
 */
using System.Security.Cryptography.X509Certificates;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v57
{
    public interface IX509Store
    {
        X509Store X509Store { get; set; }
        X509Certificate2 FindCertificate(string certificateName);
    }
}
