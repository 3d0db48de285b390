using System;
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    /// <summary>
    /// The parser of XACML (consent policy) content. Which XDS metadata a consent policy document gives, and from
    /// which of its elements, no source of this suite states: loading such content stops with an error saying so.
    /// </summary>
    public class XacmlContentParser : IXdsContentParser
    {
        public void LoadContent(byte[] content)
        {
            throw new NotSupportedException("XDS metadata of XACML content: no mapping of a consent policy's elements to document metadata is held by this suite.");
        }

        public string[] GetSourcePatientInfo(string domainPatientId) { throw NotLoaded(); }
        public DateTime GetCreationTime() { throw NotLoaded(); }
        public DateTime? GetServiceStartTime() { throw NotLoaded(); }
        public DateTime? GetServiceStopTime() { throw NotLoaded(); }
        public XdsCodeBo GetTypeCode() { throw NotLoaded(); }
        public XdsCodeBo GetClassCode() { throw NotLoaded(); }
        public XdsCodeBo GetFormatCode() { throw NotLoaded(); }
        public XdsCodeBo GetHealthCareFacilityCode() { throw NotLoaded(); }
        public List<AuthorBo> GetAuthors() { throw NotLoaded(); }
        public string GetDocumentTitle() { throw NotLoaded(); }
        public string GetDocumentId() { throw NotLoaded(); }
        public string GetDocumentSourceOid() { throw NotLoaded(); }
        public List<XdsCodeBo> GetEventCodeList() { throw NotLoaded(); }
        public XdsPatientBo GetSourcePatientInfoObject() { throw NotLoaded(); }
        public string GetPracticeName() { throw NotLoaded(); }
        public string GetPracticePhone() { throw NotLoaded(); }
        public string GetStyleSheetData() { throw NotLoaded(); }
        public string GetStyleSheetUri() { throw NotLoaded(); }
        public void UpdateStyleSheetReference(string uri) { throw NotLoaded(); }
        public byte[] GetXdsByteContent() { throw NotLoaded(); }
        public XdsCodeBo GetPracticeSettingsCode() { throw NotLoaded(); }
        public string GetMimeType() { throw NotLoaded(); }
        public string GetLanguageCode() { throw NotLoaded(); }
        public XdsCodeBo GetContentType() { throw NotLoaded(); }
        public DomainPatientIdBo GetLocalPatientId() { throw NotLoaded(); }
        public List<IntendedRecipient> GetIntendedRecipients() { throw NotLoaded(); }

        private static InvalidOperationException NotLoaded()
        {
            return new InvalidOperationException("No XACML content is loaded.");
        }
    }
}
