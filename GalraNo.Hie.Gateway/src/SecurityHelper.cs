namespace GalraNo.Hie.Gateway
{
    using GalraNo.Hie.Configuration.ConfigSections;

    /// <summary>
    /// Used to retrieve the dynamically sent cert. 
    /// </summary>
    public class SecurityHelper
    {
        /// <summary>
        /// Returns the sent certificate based on the details requested.
        /// </summary>
        /// <param name="security"> The current security configuration. </param>
        /// <param name="certificateDetail"> The certificate detail being requested. </param>
        /// <returns> The certificate detail from the requested external identifier configuration. </returns>
        public static string GetCertificateDetails(SecurityElement security, CertificateDetail certificateDetail)
        {
            // An empty string is returned when the security configuration is null or the requested
            // detail is not handled by this switch.
            string certSetting = string.Empty;

            if (security != null)
            {
                switch (certificateDetail)
                {
                    case CertificateDetail.PrivateLocalThumbPrint:
                        certSetting = security.CertificateThumbPrint;
                        break;
                    case CertificateDetail.CertificateName:
                        certSetting = security.CertificateName;
                        break;
                    case CertificateDetail.Issuername:
                        // These three cases read RemoteCertificateDetails, which must be
                        // configured whenever these details are requested.
                        certSetting = security.RemoteCertificateDetails.IssuerName;
                        break;
                    case CertificateDetail.ThumbPrint:
                        certSetting = security.RemoteCertificateDetails.Thumprint;
                        break;
                    case CertificateDetail.RemoteCertificateName:
                        certSetting = security.RemoteCertificateDetails.TargetCn;
                        break;
                }
            }
            
            return certSetting;
        }

        /// <summary>
        /// Gets the certificate bypass validation flag.
        /// </summary>
        /// <param name="security">The security.</param>
        /// <param name="certificateDetail">The certificate detail.</param>
        /// <returns></returns>
        public static bool GetCertificateBypassValidationFlag(SecurityElement security, CertificateDetail certificateDetail)
        {
            // This defaults to true, so a null security configuration or an unhandled detail
            // returns true.
            bool isSentCertSetting = true;

            if (security != null)
            {
                switch (certificateDetail)
                {
                    case CertificateDetail.VerifyRemoteCertificate:
                        isSentCertSetting = security.VerifyRemoteCertificate;
                        break;
                    case CertificateDetail.BypassThumbprintValidation:
                        isSentCertSetting = security.RemoteCertificateDetails.BypassThumbprintValidation;
                        break;
                }
            }

            return isSentCertSetting;
        }
    }
}
