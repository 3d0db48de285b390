/*
 * Builds a SubmissionSetBo for five kinds of publish and store requests; each Map overload first
 * maps the request's documents with the shared document mapper, then passes authors, description,
 * source id and master patient id into one common builder. The builder maps authors, copies the
 * patient's assigning authority, adds the non-null documents and leaves UniqueId empty.
 * Register-store and update-store requests then overwrite the unique id, submission set id and
 * submission time, and update-store also attaches a status-change association. The two publish
 * overloads add intended recipients, while snapshot requests get neither.
 */
using System;
using System.Linq;
using System.Collections.Generic;
using GalraNo.Hie.Core;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Xds.Core.Extensions;
using DomainPatientIdDto = GalraNo.Hie.Gateway.Contracts.DomainPatientId;
using IntendedRecipientDto = GalraNo.Hie.Gateway.Contracts.XdsClientServices.DataContracts.IntendedRecipient;
using IntendedRecipientBo = GalraNo.Hie.Xds.Core.BusinessLayer.IntendedRecipient;

namespace GalraNo.Hie.Gateway.XdsClientServices.Mappers
{
    public class SubmissionSetMapper : IMapper<PublishDocumentRequest, SubmissionSetBo>,
        IMapper<PublishMultipleDocumentsRequest, SubmissionSetBo>,
        IMapper<RegisterStoreDocumentRequest, SubmissionSetBo>,
        IMapper<UpdateStoreDocumentRequest, SubmissionSetBo>,
        IMapper<PublishSnapShotRequest, SubmissionSetBo>
    {
        
        #region Constructor

        /// <summary>
        /// Each instance creates its own document, author and intended-recipient mappers once, and
        /// every Map call reuses them.
        /// </summary>
        public SubmissionSetMapper()
        {

            documentMapper = new PublishDocumentRequestDtoToDocumentBoMapper();
            authorMapper = new ListMapper<Author, AuthorBo>(new AuthorMapper());
            intendedRecipientsMapper = new ListMapper<IntendedRecipientDto, IntendedRecipientBo>(new IntendedRecipientMapper());
        }

        #endregion

        #region Properties

        #region Mapper Instances

        /// <summary>
        /// Protected, so derived classes can reach them, for example from overrides of the virtual
        /// Map overloads.
        /// </summary>
        protected ListMapper<Author, AuthorBo> authorMapper;
        protected PublishDocumentRequestDtoToDocumentBoMapper documentMapper;
        private ListMapper<IntendedRecipientDto, IntendedRecipientBo> intendedRecipientsMapper;

        #endregion

        #endregion

        #region Methods

        #region Public

        /// <summary>
        /// Single-document publish: the one mapped DocumentBo is wrapped into a list with an empty
        /// referral id and NgShare false, and intended recipients are mapped afterwards onto the
        /// result.
        /// </summary>
        public virtual SubmissionSetBo Map(PublishDocumentRequest source)
        {
            var documentBo = documentMapper.Map(source);
            var submissionSetBo = ToSubmisionSetBo(source.DocumentMetadata.Authors, source.DocumentMetadata.Description, source.DocumentMetadata.SourceId, source.MasterPatientId, documentBo);
            submissionSetBo.IntendedRecipients = intendedRecipientsMapper.Map(source.IntendedRecipients).ToList();
            return submissionSetBo;
        }

        public virtual SubmissionSetBo Map(PublishMultipleDocumentsRequest source)
        {
            // FirstOrDefault is null both when Documents is empty and when its first entry is
            // null; either case stops mapping with a plain Exception.
            if (source.Documents.FirstOrDefault() == null)
            {
                throw new Exception("At least one document should be preset in the request");
            }

            // All docs in the request, are assumed to have the same set of above meta data!
            var documentMetadata = source.Documents.FirstOrDefault().Item1;
            // Descriptions are joined only when there are several documents: "Lab" and "Scan" give
            // "Lab;Scan", while a single document keeps its own description unchanged. Referral id
            // and NgShare come from the request, not from defaults.
            var submissionSetBo = ToSubmisionSetBo(documentMetadata.Authors, 
                                                    source.Documents.Count == 1 ? documentMetadata.Description : string.Join(";", source.Documents.Select(d => d.Item1.Description)), 
                                                    documentMetadata.SourceId, 
                                                    source.MasterPatientId, 
                                                    documentMapper.Map(source),
                                                    source.ReferralId,
                                                    source.NgShare);
            submissionSetBo.IntendedRecipients = intendedRecipientsMapper.Map(source.IntendedRecipients).ToList();
            return submissionSetBo;
        }

        /// <summary>
        /// Register-store requests get no intended recipients; the override step must run after the
        /// builder because it replaces the empty UniqueId the builder sets.
        /// </summary>
        public SubmissionSetBo Map(RegisterStoreDocumentRequest source)
        {
            var documentBo = documentMapper.Map(source);
            var submissionSetBo = ToSubmisionSetBo(source.DocumentMetadata.Authors, source.DocumentMetadata.Description, source.DocumentMetadata.SourceId, source.MasterPatientId, documentBo);
            ApplyOnDemandOverrides(submissionSetBo, source.SubmissionSetUniqueId, source.SubmissionSetUuid, source.SubmissionTime);
            return submissionSetBo;
        }

        public SubmissionSetBo Map(UpdateStoreDocumentRequest source)
        {
            var documentBo = documentMapper.Map(source);
            SubmissionSetBo submissionSetBo;
            // Authors, description and source id come from DocumentMetadata when it is present,
            // otherwise from DocumentStatusMetadata, which then must be non-null or the member
            // access throws.
            if (source.DocumentMetadata != null)
            {
                submissionSetBo = ToSubmisionSetBo(source.DocumentMetadata.Authors, source.DocumentMetadata.Description, source.DocumentMetadata.SourceId, source.MasterPatientId, documentBo);
            }
            else
            {
                submissionSetBo = ToSubmisionSetBo(source.DocumentStatusMetadata.Authors, source.DocumentStatusMetadata.Description, source.DocumentStatusMetadata.SourceId, source.MasterPatientId, documentBo);
            }
            ApplyOnDemandOverrides(submissionSetBo, source.SubmissionSetUniqueId, source.SubmissionSetUuid, source.SubmissionTime);
            // Adds the status-change association only when DocumentStatusMetadata is present,
            // linking the document uuid with its old and new status.
            ApplyUpdateOnDemandOverrides(submissionSetBo, source.DocumentStatusMetadata);
            return submissionSetBo;
        }

        /// <summary>
        /// Snapshot requests keep the builder's empty UniqueId and get no intended recipients or
        /// submission time.
        /// </summary>
        public SubmissionSetBo Map(PublishSnapShotRequest source)
        {
            var documentBo = documentMapper.Map(source);
            var submissionSetBo = ToSubmisionSetBo(source.DocumentMetadata.Authors, source.DocumentMetadata.Description, source.DocumentMetadata.SourceId, source.MasterPatientId, documentBo);
            return submissionSetBo;
        }
        
        #endregion

        #region Private

        /// <summary>
        /// Convenience overload for single-document requests: wraps the DocumentBo in a one-item
        /// list and uses Guid.Empty as the referral id, leaving NgShare false.
        /// </summary>
        private SubmissionSetBo ToSubmisionSetBo(List<Author> authors, string description, string sourceId, DomainPatientIdDto masterPatientId, DocumentBo documentBo)
        {
            return ToSubmisionSetBo(authors, description, sourceId, masterPatientId, new List<DocumentBo>() { documentBo }, Guid.Empty);
        }

        private SubmissionSetBo ToSubmisionSetBo(List<Author> authors, string description, string sourceId, DomainPatientIdDto masterPatientId, List<DocumentBo> documentBo, Guid referralId, bool ngShare = false)
        {
            var submissionSetBo = new SubmissionSetBo
            {
                Authors = authorMapper.Map(authors).ToList(),
                Description = description,
                Patient = new DomainPatientIdBo(masterPatientId.Id, new AssigningAuthorityBo(masterPatientId.AssigningAuthority.Name, masterPatientId.AssigningAuthority.Id, masterPatientId.AssigningAuthority.IdType)),
                Source = new DocumentSourceBo { Oid = sourceId },
                UniqueId = string.Empty,
                DocumentBos = new List<DocumentBo>(),
                TemplateReferralId = referralId,
                NgShare = ngShare
            };

            // Copies EmailAddressSourceDirect from each input author onto the mapped author at the
            // same index, which relies on authorMapper returning the authors in the same order and
            // count; two input authors update mapped entries 0 and 1.
            if (!authors.IsNullOrEmpty())
            {
                for (int i = 0; i < authors.Count; i++)
                {
                    submissionSetBo.Authors[i].EmailAddressSourceDirect = authors[i].EmailAddressSourceDirect;
                }
            }

            // Null entries are dropped, so a list of three with one null adds two documents; a
            // null list leaves DocumentBos empty but not null.
            if (documentBo != null)
            {
                submissionSetBo.DocumentBos.AddRange(documentBo.Where(d => d != null));
            }

            return submissionSetBo;
        }

        /// <summary>
        /// Overwrites the builder's empty UniqueId and sets the submission set id and time, with
        /// the time turned into an HL7 DTM string.
        /// </summary>
        private void ApplyOnDemandOverrides(SubmissionSetBo submissionSetBo, string submissionSetUniqueId, string submissionSetUuid, DateTime submissionTime)
        {
            submissionSetBo.UniqueId = submissionSetUniqueId;
            submissionSetBo.SubmissionSetId = submissionSetUuid;
            submissionSetBo.SubmissionTime = submissionTime.ToHl7DtmString();
        }

        private void ApplyUpdateOnDemandOverrides(SubmissionSetBo submissionSetBo, DocumentStatusMetadata documentStatusMetadata)
        {
            if (documentStatusMetadata != null)
                submissionSetBo.UpdateStatusBo =
                    new XdsAssociationBo
                    {
                        AssociationToTarget = documentStatusMetadata.DocumentUuid,
                        NewStatus = documentStatusMetadata.NewStatus,
                        OriginalStatus = documentStatusMetadata.WasStatus
                    };
        }
        #endregion
        #endregion
    }
}
