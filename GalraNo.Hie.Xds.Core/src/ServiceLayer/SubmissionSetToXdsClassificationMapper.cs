/*
 * Builds the ebXML classifications that describe a submission set: one per author, followed by one
 * for the content type code. Map stores the submission set in a field that the private helpers
 * read, so they work only after Map has set it. Every classification starts in
 * CreateSubmissionSetClassification, which fills in a fresh urn:uuid id, the scheme and the
 * submission set as the classified object, then passes them to XdsClassificationMapper. The author
 * and code helpers then attach slots from their own mappers, and null entries are dropped before
 * the array is returned.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.Extensions;
    using ExternalServiceTypes.EbXml;
    using BusinessLayer;

    /// <summary>
    /// Maps a submission set business object into an XDS classification array.
    /// </summary>
    public class SubmissionSetToXdsClassificationMapper : IMapper<SubmissionSetBo, ClassificationType[]>
    {
        private SubmissionSetBo submissionSetBo;

        private readonly XdsClassificationMapper xdsClassificationMapper;
        private readonly AuthorToSlotMapper authorToSlotMapper;
        private readonly CodeBoToSlotMapper codeBoToSlotMapper;

        /// <summary>
        /// Default constructor.
        /// </summary>
        public SubmissionSetToXdsClassificationMapper()
        {
            authorToSlotMapper = new AuthorToSlotMapper();
            codeBoToSlotMapper = new CodeBoToSlotMapper();
            xdsClassificationMapper = new XdsClassificationMapper();
        }

        /// <summary>
        /// Convert the supplied <see cref="SubmissionSetBo"/> business object into an array 
        /// of XDS classification objects.
        /// </summary>
        /// <param name="submissionSetBo">
        /// A submission set business object to convert into XDS classification 
        /// objects.
        /// </param>
        /// <returns>
        /// An array of <see cref="ClassificationType"/> business objects containing the XDS 
        /// classification objects for submission sets; classifications that could not be created are left out.
        /// </returns>
        public ClassificationType[] Map(SubmissionSetBo submissionSetBo)
        {
            if (submissionSetBo == null)
            {
                throw new ArgumentNullException("submissionSet", "A SubmissionSet business object was expected.");
            }

            this.submissionSetBo = submissionSetBo;
            var classifications = new List<ClassificationType>();

            AddAuthorClassifications(classifications);
            // The content type classification is added even when the submission set has no content
            // code; in that case XdsCodeBo.Empty is used.
            classifications.Add(CreateSubmissionSetContentTypeCodeClassification());

            // Nulls are filtered out; otherwise the author classifications come first, in their
            // list order, followed by the content type classification.
            return classifications.ToList().Where(c => c != null).ToArray();
        }

        private void AddAuthorClassifications(List<ClassificationType> classifications)
        {
            // A null or empty author list adds nothing; within a non-empty list, null or empty
            // authors are skipped one by one in the loop.
            if (submissionSetBo.Authors.IsNullOrEmpty())
            {
                return;
            }

            // The author scheme id is looked up once and shared by every author classification.
            var submissionSetAuthorScheme = XdsClassification.SubmissionSetAuthor.GetSchemeId();

            foreach (var authorBo in submissionSetBo.Authors.Where(a => (a!=null 
                && !a.IsEmpty())))
            {
                var classification =
                    CreateSubmissionSetClassification(
                        submissionSetAuthorScheme);
                
                    
                classification.Slot = authorToSlotMapper.Map(authorBo);
                classifications.Add(classification);
            }
        }
        
        private ClassificationType CreateSubmissionSetContentTypeCodeClassification()
        {
            var codeBo = submissionSetBo.ContentCodeBo ?? XdsCodeBo.Empty;
            return CreateSubmissionSetCodeClassification(codeBo, XdsClassification.SubmissionSetContentTypeCode);
        }

        private ClassificationType CreateSubmissionSetCodeClassification(XdsCodeBo codeBo, XdsClassification xdsClassification)
        {
            var classification =
                CreateSubmissionSetClassification(xdsClassification.GetSchemeId());

            classification.Slot = codeBoToSlotMapper.Map(codeBo);
            // The code becomes both nodeRepresentation and Name, and Description is set only when
            // a display name exists; for example, code "X" with no display name leaves Description
            // unset.
            classification.nodeRepresentation = codeBo.Code;
            classification.Name = XdsHelpers.CreateInternationalString(codeBo.Code);

            if (!string.IsNullOrEmpty(codeBo.DisplayName))
            {
                classification.Description = XdsHelpers.CreateInternationalString(codeBo.DisplayName);
            }

            return classification;
        }

        private ClassificationType CreateSubmissionSetClassification(string scheme)
        {
            // NodeRepresentation starts empty; author classifications do not change it here, while
            // code classifications overwrite it after mapping.
            var classificationInfo = new XdsClassificationInfo
                                         {
                                             Id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
                                             ClassificationScheme = scheme,
                                             ClassifiedObject = submissionSetBo.SubmissionSetId,
                                             NodeRepresentation = string.Empty
                                         };

            return xdsClassificationMapper.Map(classificationInfo);
        }
    }
}
