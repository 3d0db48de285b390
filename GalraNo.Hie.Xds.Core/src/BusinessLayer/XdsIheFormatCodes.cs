/*
 * Holds string constants for XDS format codes, their coding-system names and the CDA templateId
 * roots that select them. XdsHelpers.GetXdsFormatCodeOfCda matches the roots against a document's
 * templateId elements to pick a format code, and GetXdsFormatCodeCodingSystem maps a format code
 * to a coding-system name.
 */
namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public static class XdsIheFormatCodes
    {
        /// <summary>
        /// Returned by GetXdsFormatCodeCodingSystem for the referral and 2008 XDS-SD format codes.
        /// </summary>
        public const string IHE_PCC_CODING_SYSTEM = "IHE PCC";
        public const string XDS_CODING_SYSTEM = "1.3.6.1.4.1.19376.1.2.3";
        public const string IHE_TEMPLATE_ID_EDREFERRAL = "1.3.6.1.4.1.19376.1.5.3.1.1.10";
        public const string IHE_TEMPLATE_ID_REFERRAL = "1.3.6.1.4.1.19376.1.5.3.1.1.3";
        public const string IHE_TEMPLATE_ID_BPPC = "1.3.6.1.4.1.19376.1.5.3.1.1.7";
        /// <summary>
        /// Checked before IHE_TEMPLATE_ID_BPPC in GetXdsFormatCodeOfCda, so a document carrying
        /// both roots gets the BPPC-SD format code.
        /// </summary>
        public const string IHE_TEMPLATE_ID_BPPC_SD = "1.3.6.1.4.1.19376.1.5.3.1.1.7.1";
        public const string IHE_FORMAT_CODE_EDREFERRAL = "urn:ihe:pcc:edr:2007";
        public const string IHE_FORMAT_CODE_REFERRAL = "urn:ihe:pcc:xds-ms:2007";
        /// <summary>
        /// The fallback of GetXdsFormatCodeOfCda when none of the four templateId roots it checks
        /// is present.
        /// </summary>
        public const string IHE_FORMAT_CODE_CDAR2 = "CDAR2/IHE 1.0";
        public const string IHE_FORMAT_CODE_XDSSD_TEXT = "ScanTEXT/IHE 1.x";
        public const string IHE_FORMAT_CODE_XDSSD_PDF = "ScanPDF/IHE 1.x";
        public const string IHE_FORMAT_CODE_XDSSD_PDF_2008 = "urn:ihe:iti:xds-sd:pdf:2008";
        public const string IHE_FORMAT_CODE_XDSSD_TEXT_2008 = "urn:ihe:iti:xds-sd:text:2008";
        public const string IHE_FORMAT_CODE_BPPC_SD_2007 = "urn:ihe:iti:bppc-sd:2007";
        public const string HL7_CCD_DOCUMENT = "2.16.840.1.113883.10.20.1";
        public const string IHE_FORMAT_CODE_XDLAB_2008 = "urn:ihe:lab:xd-lab:2008";
        public const string IHE_FORMAT_CODE_BPPC_2007 = "urn:ihe:iti:bppc:2007";
    }
}
