/*
 * Turns a stored HIE document into a file in the local document cache so it can be viewed.
 * GetHIEDocumentContent loads the XML and optional XSL text through HIEDocumentDataAccess and
 * finds the cache folder in NGConfig.INI, falling back to a universal preference. It then writes a
 * file named with a new GUID and an extension chosen by document type. CDA documents get their
 * xml-stylesheet processing instruction pointed at the user's preference path or at a newly
 * written XSL file. Scanned PDF and TXT documents are decoded from a base64 nonXMLBody element.
 * Paths come back through out parameters.
 */
using System;
using System.Xml;
using System.Text;
using System.IO;
using GalraNo.Contract.EHR.ProviderApprovalQueue;
using GalraNo.Core.Configuration;
using GalraNo.Core.Xml;
using GalraNo.EMR.Data;
using GalraNo.EMR.Data.HIE;

namespace GalraNo.EMR.BusinessLogic.HIE
{
    public class HIEDocumentManager
    {
        /// <summary>
        /// One data-access object per manager, used both for the type lookup and for the content.
        /// </summary>
        HIEDocumentDataAccess m_hieDocumentDataAccess = new HIEDocumentDataAccess();

        private const string XML_USE_DEFAULT_STYLESHEET = "XML Use Default Style Sheet";
        private const string XML_STYLESHEET_PATH = "XML Style Sheet Path";

        public bool GetUseDefaultStyleSheetPreference()
        {
            return PreferenceHelper.GetUserPreference(false, XML_USE_DEFAULT_STYLESHEET, true);
        }

        public string GetXMLStyleSheetPathPreference()
        {
            return PreferenceHelper.GetUserPreference(string.Empty, XML_STYLESHEET_PATH, true);
        }

        #region HIE Document

        public HIEDocumentType GetHIEDocumentType(Guid hieDocumentId)
        {
            return m_hieDocumentDataAccess.GetHIEDocumentType(hieDocumentId);
        }

        /// <summary>
        /// Looks up the type first, so this overload makes two data-access calls for one document.
        /// </summary>
        public bool GetHIEDocumentContent(Guid hieDocumentId, out string xmlPath, out string xslPath)
        {
            HIEDocumentType hieDocType = m_hieDocumentDataAccess.GetHIEDocumentType(hieDocumentId);

            return GetHIEDocumentContent(hieDocumentId, hieDocType, out xmlPath, out xslPath);
        }

        /// <summary>
        /// 1. Save the content to xmlPath.
        /// 2. If use default stylesheet, in xmlPath the value of the processing-instruction('xml-stylesheet') will be replaced with the value defined in PM performance, named "XML Style Sheet Path".
        /// 3. If not use default stylesheet, the content of xslPath will saved to xslPath, and in xmlPath the value of the processing-instruction('xml-stylesheet') will be replaced with the value of xslPath.
        /// 4. If the HDI document is of PDF documentType, display Scan PDF image. If of TXT document type, display Scan TXT file.
        /// </summary>
        public bool GetHIEDocumentContent(Guid hieDocumentId, HIEDocumentType hieDocType, out string xmlPath, out string xslPath)
        {
            string xmlContent = string.Empty;
            string xslContent = string.Empty;
            // Cleared up front so the out paths are empty when the method returns false or throws.
            xmlPath = string.Empty;
            xslPath = string.Empty;

            // A false result returns before any file is written; XSL content may legitimately be
            // empty here.
            if (!m_hieDocumentDataAccess.GetHIEDocumentContent(hieDocumentId, ref xmlContent, ref xslContent))
            {
                return false;
            }

            if (string.IsNullOrEmpty(xmlContent))
            {
                throw new System.ApplicationException(string.Format("Unable to view HIE document {0}: Invalid or missing document data.", hieDocumentId.ToString()));
            }

            // The INI setting wins; an empty or whitespace value falls back to the universal
            // preference, and if both are blank the method throws.
            string docCachePath = ProfileWrapper.GetPrivateProfileString("Documents", "DocCachePath", "", "NGConfig.INI");

            if (string.IsNullOrEmpty(docCachePath.Trim()))
            {
                docCachePath = PreferenceHelper.GetUniversalPreference(string.Empty, UniversalPreferenceKey.DocCachePath);
            }

            if (string.IsNullOrEmpty(docCachePath.Trim()))
            {
                throw new System.ApplicationException("Unable to view HIE document: Invalid document cache path.");
            }

            docCachePath += "\\";

            string filePrefix = docCachePath;
            filePrefix += Guid.NewGuid().ToString();
            // For example a cache path of D:\Docs and a SCAN_PDF type give D:\Docs\<new guid>.pdf.
            filePrefix += GetDocumentExtension(hieDocType);

            // xmlPath is the output file for every type, including PDF and TXT.
            xmlPath = filePrefix;

            if (hieDocType == HIEDocumentType.CDA)
            {
                string styleSheet = string.Empty;
                // The two following ifs are exclusive: the default sheet uses the preference path,
                // otherwise a new XSL file is named from the stored content.
                bool useDefaultStyleSheet = this.GetUseDefaultStyleSheetPreference();

                if (useDefaultStyleSheet)
                {
                    styleSheet = GetXMLStyleSheetPathPreference();
                }
                if (!useDefaultStyleSheet)
                {
                    if (string.IsNullOrEmpty(xslContent))
                    {
                        throw new System.ApplicationException(string.Format("Unable to view HIE document: Missing style sheet."));
                    }

                    // Only in this branch is xslPath reported; with the default sheet it stays
                    // empty.
                    styleSheet = docCachePath + Guid.NewGuid().ToString() + ".xsl";

                    xslPath = styleSheet;
                }
                // Passing empty XSL content for the default case keeps SetupStyleSheet from
                // writing anything to the preference path.
                SetupStyleSheet(filePrefix, styleSheet, xmlContent, useDefaultStyleSheet ? string.Empty : xslContent);
            }
            else if (hieDocType == HIEDocumentType.SCAN_PDF)
            {
                // A type other than these three gets an .xml name but no file is written, and true
                // is still returned.
                GetScanPDFDocument(filePrefix, xmlContent);
            }
            else if (hieDocType == HIEDocumentType.SCAN_TXT)
            {
                GetScanTXTDocument(filePrefix, xmlContent);
            }             

            return true;
        }


        #endregion

        #region Style Sheet

        /// <summary>
        /// 1. Replace the value of the processing-instruction('xml-stylesheet') of the document with the value of xslPath.
        /// 2. Save the document to xmlPath.
        /// </summary>
        public void ReplaceStyleSheet(EZDom xmlDoc, string xmlPath, string xslPath)
        {
            // For example xslPath D:\Docs\a.xsl gives the text type='text/xsl'
            // href='D:\Docs\a.xsl'.
            string value = string.Format("type='text/xsl' href='{0}'", xslPath);

            // The XPath only matches an xml-stylesheet instruction at document level, not one
            // nested inside an element.
            XmlProcessingInstruction xmlProcessingInstruction = (XmlProcessingInstruction)xmlDoc.SelectSingleNode("/processing-instruction('xml-stylesheet')");

            if (xmlProcessingInstruction != null)
            {
                //update node - node exists
                xmlProcessingInstruction.Value = value;
            }
            else
            {
                //insert new node - node does not exist
                xmlProcessingInstruction = xmlDoc.CreateProcessingInstruction("xml-stylesheet", value);

                // A new instruction goes after an XML declaration, because the declaration has to
                // stay the first node.
                if (xmlDoc.FirstChild != null)
                {
                    if (xmlDoc.FirstChild.NodeType == XmlNodeType.XmlDeclaration)
                    {
                        xmlDoc.InsertAfter(xmlProcessingInstruction, xmlDoc.FirstChild);
                    }
                    else
                    {
                        xmlDoc.InsertBefore(xmlProcessingInstruction, xmlDoc.FirstChild);
                    }                    
                }
                else
                {
                    // shouldn't get here but just in case
                    xmlDoc.AppendChild(xmlProcessingInstruction);
                }
            }

            // Save writes the whole document to xmlPath, replacing any file already there.
            xmlDoc.Save(xmlPath);
        }

        #endregion


        #region Private Functions

        /// <summary>
        /// Unknown types fall back to .xml, the same as CDA.
        /// </summary>
        private string GetDocumentExtension(HIEDocumentType hieDocType)
        {
            if (hieDocType == HIEDocumentType.CDA)
            {
                return ".xml";
            }
            if (hieDocType == HIEDocumentType.SCAN_PDF)
            {
                return ".pdf";
            }
            if (hieDocType == HIEDocumentType.SCAN_TXT)
            {
                return ".txt";
            }
            return ".xml";
        }

        private void SetupStyleSheet(string xmlPath, string xslPath, string xmlContent, string xslContent)
        {
            EZDom xmlDoc = new EZDom();
            // A null resolver stops loading from fetching external DTDs or entities.
            xmlDoc.XmlResolver = null;
            xmlDoc.LoadXml(xmlContent);

            ReplaceStyleSheet(xmlDoc, xmlPath, xslPath);

            // With the default style sheet the caller passes empty xslContent, so the shared
            // preference path is never written.
            if( !string.IsNullOrEmpty(xslContent))
            {
                // Creates or overwrites the XSL file; StreamWriter writes UTF-8 by default.
                StreamWriter writer = new StreamWriter(xslPath);
                writer.Write(xslContent);
                writer.Close();
            }            
        }

        /// <summary>
        /// Returns null when the nonXMLBody node is absent; content that is not valid base64 makes
        /// Convert.FromBase64String throw a FormatException.
        /// </summary>
        private byte[] GetEmbeddedContent(string xmlPath, string xmlContent)
        {
            EZDom xmlDoc = new EZDom();
            xmlDoc.XmlResolver = null;
            xmlDoc.LoadXml(xmlContent);

            string XPath = "/ClinicalDocument/component/nonXMLBody";

            byte[] data = null;

            if (xmlDoc.GetNode(XPath) != null)
            {
                string base64string = xmlDoc.GetNodeValue(XPath);
                data = Convert.FromBase64String(base64string);
            }

            return data;
        }

        private void GetScanPDFDocument(string xmlPath, string xmlContent)
        {
            byte[] data = GetEmbeddedContent(xmlPath, xmlContent);

            if (data == null)
            {
                throw new ApplicationException("Could not find the wrapped PDF document inside the CDA.");
            }

            // The decoded bytes are written as-is, so the file is the embedded PDF.
            File.WriteAllBytes(xmlPath, data);
        }

        private void GetScanTXTDocument(string xmlPath, string xmlContent)
        {
            byte[] data = GetEmbeddedContent(xmlPath, xmlContent);

            if (data == null)
            {
                throw new ApplicationException("Could not find the wrapped TXT document inside the CDA.");
            }

            // The bytes are read as UTF-8 and written back as text, so the file keeps the embedded
            // text but not its original byte encoding.
            string textContent = Encoding.UTF8.GetString(data);

            File.WriteAllText(xmlPath, textContent);
        }
        #endregion
    }
}
