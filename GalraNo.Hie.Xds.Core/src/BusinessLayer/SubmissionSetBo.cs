using System;
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;
using GalraNo.Hie.Xds.Core.BusinessLayer.Exceptions;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    /// <summary>
    /// Submission payload grouping documents, folders, authors and recipients. Patient starts as an
    /// empty id in the constructor; the lists stay null until assigned.
    /// </summary>
    public class SubmissionSetBo
    {
        #region Properties
        public int Id { get; set; } 
        public Guid GalraNoId { get; set; }
        public string SubmissionSetId { get; set; }
        public string SubmissionTime { get; set; }
        public string Name { get; set; }
        public string Description { get; set; }
        public XdsCodeBo ContentCodeBo { get; set; }
        public List<AuthorBo> Authors { get; set; }

        /// <summary>
        /// Only effects the SubmissionSet (the DocumentEntry objects will be dealt with separately)
        /// Also, this will always assume "inline" so there is no need for a mime type or message type. 
        /// </summary>
        public List<DocumentBo> DocumentBos { get; set; }
        public List<FolderBo> FolderBos { get; set; }

        #region SubmissionSet

        public string UniqueId { get; set; }
        public DocumentSourceBo Source { get; set; }

        #endregion

        #region UpDocumentEntry

        // convenience objects which will not be directly populated $XDSDocumentEntryPatientId == DocumentEntry.PatientId
        public DomainPatientIdBo Patient { get; set; }
        public List<IntendedRecipient> IntendedRecipients { get; set; }

        #endregion
        
        // folderlist should be in DocumentBo list
        // parent folder ExtrinsicId, :folder DocumentEntry ExtrinsicIds
        public Dictionary<string, List<string>> ExistingFolders { get; set; }

        public XdsAssociationBo UpdateStatusBo { get; set; }

        public string Status { get; set; }
        public string LogicalId { get; set; }
        public string Version { get; set; }
        public string DirectFromAddress { get; set; }
        public string DirectSubject { get; set; }
        


        #endregion

        #region GalraNo Share

        public string ExternalMsg { get; set; }
        public Guid TemplateReferralId { get; set; }
        public string MdnSequenceId { get; set; }
        public bool NgShare { get; set; }

        #endregion

        public SubmissionSetBo()
        {
            Patient = new DomainPatientIdBo(string.Empty, new AssigningAuthorityBo(string.Empty));
        }
        
        public bool InconsistentDemographicsInfo { get; set; }

        public List<XdsPatientBo> SourcePatientInformationCollection { get; set; }


    }
}
