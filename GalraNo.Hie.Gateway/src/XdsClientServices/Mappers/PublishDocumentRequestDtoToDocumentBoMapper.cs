using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    /// <summary>
    /// The document entries of a publish, register, update or snapshot request: what the CDA content gives (codes,
    /// authors, title, times, source patient), then what the request's metadata states, which wins where both give a value.
    /// Register and update requests carry no content: their entries come from the metadata alone.
    /// </summary>
    public class PublishDocumentRequestDtoToDocumentBoMapper
    {
        public DocumentBo Map(PublishDocumentRequest source)
        {
            return ToDocumentBo(source.DocumentMetadata, source.Content, source.MasterPatientId);
        }

        public List<DocumentBo> Map(PublishMultipleDocumentsRequest source)
        {
            return source.Documents.Where(d => d != null)
                .Select(d => ToDocumentBo(d.Item1, d.Item2, source.MasterPatientId)).ToList();
        }

        public DocumentBo Map(RegisterStoreDocumentRequest source)
        {
            var documentBo = ToDocumentBo(source.DocumentMetadata, null, source.MasterPatientId);
            documentBo.IsOnDemand = true;
            return documentBo;
        }

        public DocumentBo Map(UpdateStoreDocumentRequest source)
        {
            return ToDocumentBo(source.DocumentMetadata, null, source.MasterPatientId);
        }

        public DocumentBo Map(PublishSnapShotRequest source)
        {
            var documentBo = ToDocumentBo(source.DocumentMetadata, source.Content, source.MasterPatientId);
            if (!source.LocalPatientId.IsNullOrEmpty())
            {
                documentBo.SourcePatientId = source.LocalPatientId;
            }
            return documentBo;
        }

        private static DocumentBo ToDocumentBo(DocumentMetadata metadata, byte[] content, DomainPatientId masterPatientId)
        {
            var documentBo = new DocumentBo();

            if (masterPatientId != null)
            {
                documentBo.Patient = new DomainPatientIdBo(masterPatientId.Id,
                    new AssigningAuthorityBo(masterPatientId.AssigningAuthority.Name, masterPatientId.AssigningAuthority.Id, masterPatientId.AssigningAuthority.IdType));
            }

            if (content != null)
            {
                var parser = new XdsContentParser();
                parser.LoadContent(content);
                documentBo.Content = parser.GetXdsByteContent();
                documentBo.UniqueId = parser.GetDocumentId();
                documentBo.Source = new DocumentSourceBo { Oid = parser.GetDocumentSourceOid() };
                documentBo.Name = parser.GetDocumentTitle();
                documentBo.Authors = parser.GetAuthors();
                documentBo.TypeCodeBo = parser.GetTypeCode();
                documentBo.ClassCode = parser.GetClassCode();
                documentBo.FormatCode = parser.GetFormatCode();
                documentBo.HealthcareFacilityCode = parser.GetHealthCareFacilityCode();
                documentBo.PracticeSettingCode = parser.GetPracticeSettingsCode();
                documentBo.EventCodeList = parser.GetEventCodeList();
                documentBo.ContentCode = parser.GetContentType();
                documentBo.CreationTime = parser.GetCreationTime().ToUtcHl7DtmString();
                documentBo.ServiceStartTime = parser.GetServiceStartTime().ToUtcHl7DtmString();
                documentBo.ServiceStopTime = parser.GetServiceStopTime().ToUtcHl7DtmString();
                documentBo.MimeType = parser.GetMimeType();
                documentBo.LanguageCode = parser.GetLanguageCode();
                var localPatientId = parser.GetLocalPatientId();
                documentBo.SourcePatientId = localPatientId != null ? localPatientId.PatientId : null;
                documentBo.SourcePatientInformation = parser.GetSourcePatientInfo(masterPatientId != null ? masterPatientId.ToFormattedEmpi() : null);
            }

            if (metadata != null)
            {
                if (!metadata.DocumentId.IsNullOrEmpty()) documentBo.UniqueId = metadata.DocumentId;
                if (!metadata.SourceId.IsNullOrEmpty()) documentBo.Source = new DocumentSourceBo { Oid = metadata.SourceId };
                if (!metadata.LocalPatientId.IsNullOrEmpty()) documentBo.SourcePatientId = metadata.LocalPatientId;
                if (!metadata.LanguageCode.IsNullOrEmpty()) documentBo.LanguageCode = metadata.LanguageCode;
                if (!metadata.Description.IsNullOrEmpty() && documentBo.Name.IsNullOrEmpty()) documentBo.Name = metadata.Description;
                documentBo.ExtrinsicObjectId = metadata.DocumentUuid;
                documentBo.RepositoryOid = metadata.RepositoryId;
                documentBo.NewUniqueId = metadata.NewDocumentId;
                documentBo.ReplacementOf = metadata.ReplacementOf;
                documentBo.SnapShotOf = metadata.SnapShotOf;
                documentBo.ClassCode = ToXdsCodeBo(metadata.ClassCode, CodeTypeEnum.ClassCode) ?? documentBo.ClassCode;
                documentBo.ConfidentialityCode = ToXdsCodeBo(metadata.ConfidentialityCode, CodeTypeEnum.ConfidentialityCode) ?? documentBo.ConfidentialityCode;
                documentBo.PracticeSettingCode = ToXdsCodeBo(metadata.PracticeSettingCode, CodeTypeEnum.PracticeSettingCode) ?? documentBo.PracticeSettingCode;
                if ((documentBo.Authors == null || documentBo.Authors.Count == 0) && metadata.Authors != null)
                {
                    var authorMapper = new AuthorMapper();
                    documentBo.Authors = metadata.Authors.Select(authorMapper.Map).ToList();
                }
            }

            return documentBo;
        }

        private static XdsCodeBo ToXdsCodeBo(CodeDto code, CodeTypeEnum type)
        {
            return code == null ? null : new XdsCodeBo { Type = type, Code = code.Code, DisplayName = code.DisplayName, CodingScheme = code.CodingScheme };
        }
    }
}
