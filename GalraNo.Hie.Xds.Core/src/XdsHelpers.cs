using System.Linq;
using System.Security.Cryptography;
using GalraNo.Core.Xml;
using GalraNo.Hie.Core;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core
{
    /// <summary>
    /// Shares its name with ServiceLayer.XdsHelpers, so code importing both namespaces must qualify
    /// the type.
    /// </summary>
    public static class XdsHelpers
    {
        /// <summary>
        /// Calculates the hash on the Content.
        /// Will be put into the DocumentEntry.Hash.
        /// In case of a Folder, the hash will be put into the Folder.Hash.
        /// </summary>
        /// <param name="content">The content.</param>
        /// <returns></returns>
        public static string CalculateHash(byte[] content)
        {
            return HieUtils.CalculateHash(content);
        }

        /// <summary>
        /// Returns the GeneratedXds format code for a CCD depending on the parsed template.
        /// </summary>
        /// <param name="ccdDom"> The ccd dom. </param>
        /// <returns>The format code (string)</returns>
        public static string GetXdsFormatCodeOfCda(this EZDom ccdDom)
        {
            // EDReferral always gets BPPC format code.
            if (ccdDom.GetNode(string.Format("/ClinicalDocument/templateId[@root = '{0}']", XdsIheFormatCodes.IHE_TEMPLATE_ID_EDREFERRAL)) != null)
            {
                // The checks run in order and the first match wins. A document carrying both the
                // ED referral and the referral template IDs gets the ED referral code.
                return XdsIheFormatCodes.IHE_FORMAT_CODE_EDREFERRAL;
            }
            // Serial CCDs must have different formatcodes.
            if (ccdDom.GetNode(string.Format("/ClinicalDocument/templateId[@root = '{0}']", XdsIheFormatCodes.IHE_TEMPLATE_ID_REFERRAL)) != null)
            {
                return XdsIheFormatCodes.IHE_FORMAT_CODE_REFERRAL;
            }
            // The XPath compares whole @root values, so the ".1" scanned BPPC ID never matches
            // plain BPPC. Order only matters when both are present, and then the scanned code
            // wins.
            if (ccdDom.GetNode(string.Format("/ClinicalDocument/templateId[@root = '{0}']", XdsIheFormatCodes.IHE_TEMPLATE_ID_BPPC_SD)) != null)
            {
                return XdsIheFormatCodes.IHE_FORMAT_CODE_BPPC_SD_2007;
            }
            if (ccdDom.GetNode(string.Format("/ClinicalDocument/templateId[@root = '{0}']", XdsIheFormatCodes.IHE_TEMPLATE_ID_BPPC)) != null)
            {
                return XdsIheFormatCodes.IHE_FORMAT_CODE_BPPC_2007;
            }

            // Reached when no listed templateId is present. A null ccdDom throws before any check.
            return XdsIheFormatCodes.IHE_FORMAT_CODE_CDAR2;
        }

        /// <summary>
        /// Gets the XDS format code coding scheme from the formatCodes.
        /// formatCodes is either part of IHE PCC or IHE format Codes 
        /// the indata is from the declarative XML file
        /// all format codes without a match will return "Connect-a-thon formatCodes".
        /// <para>
        /// Codes:
        /// 2.16.840.1.113883.10.20.1
        /// urn:ihe:iti:xds-sd:pdf:2008
        /// urn:ihe:iti:xds-sd:text:2008
        /// urn:ihe:iti:bppc-sd:2007
        /// urn:ihe:lab:xd-lab:2008
        /// </para>
        /// </summary>
        /// <param name="formatCode">The format code.</param>
        /// <returns>
        /// One of the various string coding systems:
        /// IHE PCC
        /// XDS format codes
        /// IHE Format codes
        /// Connect-a-thon formatCodes
        /// </returns>
        public static string GetXdsFormatCodeCodingSystem(this string formatCode)
        {
            // A null formatCode falls through to default.
            switch (formatCode)
            {
                case XdsIheFormatCodes.IHE_FORMAT_CODE_EDREFERRAL:
                case XdsIheFormatCodes.IHE_FORMAT_CODE_REFERRAL:
                case XdsIheFormatCodes.IHE_FORMAT_CODE_XDSSD_PDF_2008:
                case XdsIheFormatCodes.IHE_FORMAT_CODE_XDSSD_TEXT_2008:
                // These two are template IDs, not format codes. The BPPC template ID maps to IHE
                // PCC, while the BPPC format codes below map to "IHE Format Codes".
                case XdsIheFormatCodes.IHE_TEMPLATE_ID_BPPC:
                case XdsIheFormatCodes.IHE_TEMPLATE_ID_BPPC_SD:
                    return XdsIheFormatCodes.IHE_PCC_CODING_SYSTEM;
                case XdsIheFormatCodes.IHE_FORMAT_CODE_BPPC_2007:
                case XdsIheFormatCodes.IHE_FORMAT_CODE_BPPC_SD_2007:
                    return "IHE Format Codes";
                default:
                    // Every code not listed ends here, including the CDAR2 fallback from
                    // GetXdsFormatCodeOfCda and the 2008 lab code.
                    return "Connect-a-thon formatCodes";
            }
        }
    }
}
