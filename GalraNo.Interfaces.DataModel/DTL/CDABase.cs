using GalraNo.Core.Xml;

namespace GalraNo.Interfaces.DTL.CDA
{
    /// <summary>
    /// What kind of clinical document an EZDom holds: a CCR, a CDA with a structured body, or a CDA
    /// that wraps another document (nonXMLBody), and the CDA header's title.
    /// </summary>
    public static class CDABase
    {
        public static bool IsCcrDocument(this EZDom dom)
        {
            return dom.DocumentElement != null && dom.DocumentElement.LocalName == "ContinuityOfCareRecord";
        }

        public static bool HasStructuredBody(this EZDom dom)
        {
            return dom.GetNode("/ClinicalDocument/component/structuredBody") != null;
        }

        public static bool HasWrappedDocuments(this EZDom dom)
        {
            return dom.GetNode("/ClinicalDocument/component/nonXMLBody") != null;
        }

        /// <summary>The media type of the wrapped document (nonXMLBody/text/@mediaType); null when there is none.</summary>
        public static string GetWrappedDocumentFormatType(this EZDom dom)
        {
            var text = dom.GetNode("/ClinicalDocument/component/nonXMLBody/text");
            return text == null ? null : text.GetAttributeValue("mediaType", null);
        }

        /// <summary>The href of the document's xml-stylesheet processing instruction; null when it has none.</summary>
        public static string GetStyleSheetLocation(this EZDom dom)
        {
            var instruction = dom.SelectSingleNode("/processing-instruction('xml-stylesheet')");
            if (instruction == null) return null;
            var match = System.Text.RegularExpressions.Regex.Match(instruction.Value, "href\\s*=\\s*[\"']([^\"']*)[\"']");
            return match.Success ? match.Groups[1].Value : null;
        }

        /// <summary>The document's title.</summary>
        public static string GetDescription(this EZDom dom)
        {
            return dom.GetNodeValue("/ClinicalDocument/title");
        }
    }
}
