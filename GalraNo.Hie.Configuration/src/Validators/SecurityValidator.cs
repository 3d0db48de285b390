/*
 * Checks a SecurityElement's remote certificate settings and yields a message for each rule
 * broken; a null element yields none.
 */
namespace GalraNo.Hie.Configuration.Validators
{
    using System.Collections.Generic;
    using GalraNo.Hie.Configuration.ConfigSections;
    using GalraNo.Hie.Core.Extensions;

    /// <summary>
    /// validator for SecurityElement
    /// </summary>
    public class SecurityValidator : IDependencyValidator<SecurityElement>
    {
        public IEnumerable<string> IsValid(SecurityElement config)
        {

            // validate specific fields of config
            if (config != null)
            {
                // With verification on, missing details, issuer name or target CN yields one
                // message and stops, so the thumbprint check never sees null details.
                if (config.VerifyRemoteCertificate && (config.RemoteCertificateDetails == null || string.IsNullOrEmpty(config.RemoteCertificateDetails.IssuerName) || string.IsNullOrEmpty(config.RemoteCertificateDetails.TargetCn)))
                {
                    yield return "Remote certificate details are required when verify remote certificate is turned on";
                    yield break;
                }

                if (config.VerifyRemoteCertificate && !config.RemoteCertificateDetails.BypassThumbprintValidation)
                {
                    // A thumbprint is required unless thumbprint validation is bypassed.
                    if (config.RemoteCertificateDetails.Thumprint.IsNullOrEmpty())
                    {
                        yield return "Thumbprint is required when bypass thumbprint validation is turned off";
                    }
                }
            }
        }
    }
}
