/*
 * Enumerates certificate settings: names, thumbprints, and flags for bypassing or verifying
 * validation.
 */
namespace GalraNo.Hie.Gateway
{
    public enum CertificateDetail
    {
        CertificateName,
        Issuername,
        ThumbPrint,
        BypassThumbprintValidation,
        VerifyRemoteCertificate,
        RemoteCertificateName,
        PrivateLocalThumbPrint
    }
}
