using System;
using System.Collections.Generic;
using GalraNo.Hie.Core.BusinessObjects;

namespace GalraNo.Hie.Xds.Core.BusinessLayer
{
    public class FolderBo
    {
        #region Properties

        // these are the IDs which are used when they folder is created, those same IDs must be used
        // in the subsequent folders which referernce the doc.
        public int Id { get; set; }
        public Guid GalraNoId { get; set; }


        public List<string> DocumentExtrinsicIds { get; set; }

        public string Description { get; set; }

        public string Name { get; set; }

        public string UniqueId { get; set; }

        public string FolderId { get; set; }

        public DateTime? LastUpdateTime { get; set; }

        public List<XdsCodeBo> RepresentationCodes { get; set; }
        public DomainPatientIdBo Patient { get; set; }

        public string Status { get; set; }
        public string LogicalId { get; set; }
        public string Version { get; set; }


        /// <summary>
        /// Patient starts as an empty domain id, the same as DocumentBo and SubmissionSetBo.
        /// RepresentationCodes stays null, and the mapper needs it set.
        /// </summary>
        public FolderBo()
        {
            Patient = new DomainPatientIdBo(string.Empty, new AssigningAuthorityBo(string.Empty));
        }
        #endregion
    }
}
