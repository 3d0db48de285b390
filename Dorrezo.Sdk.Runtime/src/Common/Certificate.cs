using System;
using System.Security.Cryptography.X509Certificates;

namespace Dorrezo.Sdk.Common
{
    /// <summary>
    /// Class used to generically model certificates originating from various
    /// such as PKCS12 bundles or as X509 certificate.
    /// </summary>
    [Serializable]
    public sealed class Certificate
    {

        private X509Certificate _Content;

        /// <summary>
        /// Constructor. 
        /// </summary>
        public Certificate()
        {
        }

        /// <summary>
        /// The certificate. After import refernces to any other certificates
        /// in the bundle may be removed when exported.
        /// </summary>
        public X509Certificate Content
        {
            // Holds a single certificate; for a bundle, the other certificates may not survive
            // export.
            get { return _Content; }
            set { _Content = value; }
        }
    }

}
