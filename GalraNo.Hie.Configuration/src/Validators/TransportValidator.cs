/*
 * Checks that a TransportElement set to use TLS has a certificate thumbprint and a remote
 * certificate target CN.
 */
namespace GalraNo.Hie.Configuration.Validators
{
    using System.Collections.Generic;
    using GalraNo.Hie.Configuration.ConfigSections;
    using GalraNo.Hie.Core.Extensions;

    /// <summary>
    /// validator for TransportElement
    /// </summary>
    public class TransportValidator : IDependencyValidator<TransportElement>
    {
        public IEnumerable<string> IsValid(TransportElement config)
        {
            var result = new List<string>();
            // A null element is not an error and yields an empty list.
            if (config == null) return result;
            
            if (config.UseTls)
            {
                // Any missing piece adds the same single message.
                if (config.Security == null || config.Security.CertificateThumbPrint.IsNullOrEmpty() || config.Security.RemoteCertificateDetails == null || config.Security.RemoteCertificateDetails.TargetCn.IsNullOrEmpty())
                    result.Add("If UseTls is true, then Private Certificate and Remote Certificate CN Name values must be populated");
            }

            return result;
        }
    }
}
