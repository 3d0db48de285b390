/*
 * Declares a stateful parser: LoadContent supplies the document bytes, and the argument-free
 * getters then read patient, timing, coding, author, practice, stylesheet and recipient details
 * from it.
 */
using System;
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices
{
    public interface IXdsContentParser
    {
        void LoadContent(byte[] content);
        /// <summary>
        /// Takes a domain patient id and returns the information as a string array, while
        /// GetSourcePatientInfoObject takes none and returns an object.
        /// </summary>
        string[] GetSourcePatientInfo(string domainPatientId);
        DateTime GetCreationTime();
        DateTime? GetServiceStartTime();
        DateTime? GetServiceStopTime();
        XdsCodeBo GetTypeCode();
        XdsCodeBo GetClassCode();
        XdsCodeBo GetFormatCode();
        XdsCodeBo GetHealthCareFacilityCode();
        List<AuthorBo> GetAuthors();
        string GetDocumentTitle();
        string GetDocumentId();
        string GetDocumentSourceOid();
        List<XdsCodeBo> GetEventCodeList();
        XdsPatientBo GetSourcePatientInfoObject();
        string GetPracticeName();
        string GetPracticePhone();
        string GetStyleSheetData();
        string GetStyleSheetUri();
        /// <summary>
        /// Returns nothing, so the new uri is applied to the parser's loaded content;
        /// GetXdsByteContent is the member that returns content bytes.
        /// </summary>
        void UpdateStyleSheetReference(string uri);
        byte[] GetXdsByteContent();
        XdsCodeBo GetPracticeSettingsCode();
        string GetMimeType();
        string GetLanguageCode();
        XdsCodeBo GetContentType();
        DomainPatientIdBo GetLocalPatientId();
        List<IntendedRecipient> GetIntendedRecipients();
    }
}
