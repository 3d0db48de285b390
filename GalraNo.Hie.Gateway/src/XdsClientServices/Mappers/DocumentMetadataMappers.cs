using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes;
using GalraNo.Hie.Gateway.Contracts;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using MetadataRequestBo = GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects.MetadataRequestBo;
using ContentFormatBo = GalraNo.Hie.Gateway.XdsClientServices.BusinessObjects.ContentFormat;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    /// <summary>The parts of a document's metadata that the contract carries, from the registry's documents and codes.</summary>
    internal static class DocumentMetadataMapping
    {
        internal static DocumentMetadata ToDocumentMetadata(DocumentBo document)
        {
            return new DocumentMetadata
            {
                LocalPatientId = document.SourcePatientId,
                DocumentId = document.UniqueId,
                DocumentUuid = document.ExtrinsicObjectId,
                SnapShotOf = document.SnapShotOf,
                ReplacementOf = document.ReplacementOf,
                NewDocumentId = document.NewUniqueId,
                RepositoryId = document.RepositoryOid,
                SourceId = document.Source != null ? document.Source.Oid : null,
                Description = document.Name,
                LanguageCode = document.LanguageCode,
                Authors = ToAuthors(document.Authors),
                ClassCode = ToCodeDto(document.ClassCode),
                ConfidentialityCode = ToCodeDto(document.ConfidentialityCode),
                PracticeSettingCode = ToCodeDto(document.PracticeSettingCode)
            };
        }

        internal static CodeDto ToCodeDto(XdsCodeBo code)
        {
            return code == null ? null : new CodeDto(code.DisplayName, code.Code, code.CodingScheme);
        }

        internal static List<Author> ToAuthors(List<AuthorBo> authors)
        {
            return authors == null
                ? new List<Author>()
                : authors.Where(a => a != null).Select(a => new Author
                {
                    Person = a.Person,
                    Institution = a.Institution,
                    Role = a.Role,
                    Specialty = a.Specialty,
                    EmailAddress = a.EmailAddress,
                    EmailAddressSourceDirect = a.EmailAddressSourceDirect
                }).ToList();
        }
    }

    /// <summary>The documents a registry query found, as the contract lists them (the caller sets the patient).</summary>
    public class AvailableDocumentsDtoMapper : IMapper<List<DocumentBo>, AvailableDocumentsDto>
    {
        public AvailableDocumentsDto Map(List<DocumentBo> source)
        {
            var result = new AvailableDocumentsDto();
            if (source != null)
            {
                result.DocumentMetadatas.AddRange(source.Where(d => d != null).Select(DocumentMetadataMapping.ToDocumentMetadata));
            }
            return result;
        }
    }

    /// <summary>A metadata request of the contract (documents by unique id or entry UUID) as the registry's GetDocuments query.</summary>
    public class GetDocumentsQueryRequestBoMapper : IMapper<RetrieveDocumentMetadataRequest, GetDocumentsQueryRequestBo>
    {
        public GetDocumentsQueryRequestBo Map(RetrieveDocumentMetadataRequest source)
        {
            return new GetDocumentsQueryRequestBo
            {
                DocumentIds = source.DocumentIds ?? new List<string>(),
                DocumentUuids = source.DocumentUuids ?? new List<string>()
            };
        }
    }

    /// <summary>A repository's retrieve answer: one document per response entry, and one error per registry error.</summary>
    public class RetrieveDocumentBoMapper : IMapper<DocumentRepository_RetrieveDocumentSetResponse, List<RetrieveDocumentBo>>
    {
        public List<RetrieveDocumentBo> Map(DocumentRepository_RetrieveDocumentSetResponse source)
        {
            var result = new List<RetrieveDocumentBo>();
            var response = source.RetrieveDocumentSetResponse;
            if (response == null)
            {
                return result;
            }

            if (response.DocumentResponse != null)
            {
                result.AddRange(response.DocumentResponse.Select(d => new RetrieveDocumentBo
                {
                    DocumentId = d.DocumentUniqueId,
                    RepositoryId = d.RepositoryUniqueId,
                    HomeCommunityId = d.HomeCommunityId,
                    NewDocumentId = d.NewDocumentUniqueId,
                    NewRepositoryId = d.NewRepositoryUniqueId,
                    Content = d.Document
                }));
            }

            var errors = response.RegistryResponse != null && response.RegistryResponse.RegistryErrorList != null
                ? response.RegistryResponse.RegistryErrorList.RegistryError
                : null;
            if (errors != null)
            {
                // A registry error names the document it is about in its location.
                result.AddRange(errors.Select(e => new RetrieveDocumentBo(e.location, null, e.Value) { ErrorCode = e.errorCode }));
            }
            return result;
        }
    }

    /// <summary>A metadata request of the contract (content and its format) for the metadata business logic.</summary>
    public class GetMetadataBoMapper : IMapper<GetMetadataRequest, MetadataRequestBo>
    {
        public MetadataRequestBo Map(GetMetadataRequest source)
        {
            return new MetadataRequestBo
            {
                Content = source.Content,
                ContentFormat = (ContentFormatBo)Enum.Parse(typeof(ContentFormatBo), source.ContentFormat.ToString())
            };
        }
    }

    /// <summary>The metadata read from a document's content, as the contract carries it.</summary>
    public class GetMetadataResponseMapper : IMapper<MetadataResponseBo, DocumentMetadata>
    {
        public DocumentMetadata Map(MetadataResponseBo source)
        {
            return new DocumentMetadata
            {
                DocumentId = source.DocumentId,
                SourceId = source.SourceId,
                Description = source.Description,
                LanguageCode = source.LanguageCode,
                LocalPatientId = source.LocalPatientId != null ? source.LocalPatientId.PatientId : null,
                Authors = DocumentMetadataMapping.ToAuthors(source.Authors),
                ClassCode = DocumentMetadataMapping.ToCodeDto(source.ClassCode),
                ConfidentialityCode = DocumentMetadataMapping.ToCodeDto(source.ConfidentialityCode),
                PracticeSettingCode = DocumentMetadataMapping.ToCodeDto(source.PracticeSettingCode)
            };
        }
    }

    /// <summary>The documents read from XDM media: each document's metadata with its content, and the media's style sheet.</summary>
    public class OpenXdmResponseDtoMapper : IMapper<XdmExtractResponseBo, OpenXdmResponseDto>
    {
        public OpenXdmResponseDto Map(XdmExtractResponseBo source)
        {
            var documents = source.SubmissionSetBo != null && source.SubmissionSetBo.DocumentBos != null
                ? source.SubmissionSetBo.DocumentBos.Where(d => d != null)
                    .Select(d => Tuple.Create(DocumentMetadataMapping.ToDocumentMetadata(d), d.Content)).ToList()
                : new List<Tuple<DocumentMetadata, byte[]>>();
            return new OpenXdmResponseDto
            {
                Documents = documents,
                StyleSheetData = source.StyleSheetData,
                StyleSheetUri = source.StyleSheetUri
            };
        }
    }
}
