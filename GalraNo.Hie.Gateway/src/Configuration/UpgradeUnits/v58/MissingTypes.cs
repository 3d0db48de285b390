using System;
using System.Collections.Generic;
using System.Runtime.Serialization;

namespace GalraNo.Hie.Gateway.Configuration.UpgradeUnits.v58
{
    /// <summary>Certificates of the machine's personal store, found by name.</summary>
    public interface ICertificateStoreRepository
    {
        /// <summary>The thumbprints of the certificates with a private key whose subject name contains the name.</summary>
        string[] LocatePrivateThumbPrintsByName(string certificateName);
    }

    public class CertificateStoreRepository : ICertificateStoreRepository
    {
        public string[] LocatePrivateThumbPrintsByName(string certificateName)
        {
            var thumbPrints = new List<string>();
            var store = new System.Security.Cryptography.X509Certificates.X509Store(
                System.Security.Cryptography.X509Certificates.StoreName.My,
                System.Security.Cryptography.X509Certificates.StoreLocation.LocalMachine);
            try
            {
                store.Open(System.Security.Cryptography.X509Certificates.OpenFlags.ReadOnly);
                foreach (var certificate in store.Certificates.Find(
                    System.Security.Cryptography.X509Certificates.X509FindType.FindBySubjectName, certificateName, false))
                {
                    if (certificate.HasPrivateKey) thumbPrints.Add(certificate.Thumbprint);
                }
            }
            finally
            {
                store.Close();
            }
            return thumbPrints.ToArray();
        }
    }

}
