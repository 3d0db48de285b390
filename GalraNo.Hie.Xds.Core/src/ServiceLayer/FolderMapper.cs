/*
 * Converts one ebXML RegistryPackage that stands for a folder into a FolderBo. Name, description,
 * unique id, patient id and classification codes come from the package itself. Member document ids
 * come from the enclosing SubmitObjectsRequest, because membership is held in HasMember
 * associations elsewhere in the request rather than on the package. Map calls one private
 * extractor per FolderBo property, and patient ids and code display names are handed to the two
 * mapper fields.
 */
using System;
using System.Collections.Generic;
using System.Linq;

using GalraNo.Hie.Core;
using GalraNo.Hie.Core.Extensions;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;
using GalraNo.Hie.Core.BusinessObjects;


namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    public class FolderMapper : IMapper<RegistryPackageType, FolderBo>
    {
        #region Constructor

        /// <summary>
        /// Null is rejected here so that GetDocumentsOfFolder can read the request's
        /// RegistryObjectList without a check of its own.
        /// </summary>
        public FolderMapper(SubmitObjectsRequest submitObjectsRequest)
        {
            if (submitObjectsRequest == null)
            {
                throw new ArgumentNullException("submitObjectsRequest");
            }

            this.submitObjectsRequest = submitObjectsRequest;
        }

        #endregion Constructor

        #region IMapper Members

        public FolderBo Map(RegistryPackageType folder)
        {
            if (folder == null)
            {
                throw new ArgumentNullException("folder", "An EbXml RegistryPackage representing a Folder was expected.");
            }

            // FolderId is copied straight from the package id, which is also the key
            // GetDocumentsOfFolder matches association sources against.
            return new FolderBo
                       {
                           DocumentExtrinsicIds = GetDocumentsOfFolder(folder),
                           Description = GetFolderDescription(folder),
                           Name = GetFolderName(folder),
                           UniqueId = GetFolderUniqueId(folder),
                           Patient = GetPatientId(folder),
                           RepresentationCodes = GetRepresentationCode(folder),
                           FolderId = folder.id
                       };
                       
            
        }

        #endregion IMapper Members

        #region Private Methods

        private List<XdsCodeBo> GetRepresentationCode(RegistryObjectType folder)
        {
            if (folder == null)
            {
                throw new ArgumentNullException("folder");
            }

            List<XdsCodeBo> representationCodes = new List<XdsCodeBo>();
            // Only classifications under this fixed scheme are kept, each built by GetCodeType and
            // then tagged CodeList, so a folder with no matching classification yields an empty
            // list rather than null.
            foreach (XdsCodeBo codeBo in folder.Classification
                                               .Where(e => e.classificationScheme == "urn:uuid:1ba97051-7806-41a8-a48b-8fce7af683c5")
                                               .Select(GetCodeType))
            {
                codeBo.Type = CodeTypeEnum.CodeList;
                representationCodes.Add(codeBo);
            }

            return representationCodes;
        }

        private List<string> GetDocumentsOfFolder(IdentifiableType folder)
        {
            if (folder == null)
            {
                throw new ArgumentNullException("folder");
            }

            // Keeps only associations of the HasMember type whose source is this folder's id and
            // returns their targets; objects that are not associations are skipped by OfType. For
            // example, an association with source F1 and target D1 makes a folder with id F1
            // return [D1].
            var documents = submitObjectsRequest.RegistryObjectList.OfType<AssociationType1>()
                                                   .Where(
                                                       association =>
                                                       association.associationType == "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember"
                                                       && association.sourceObject == folder.id)
                                                   .Select(association => association.targetObject).ToList();
            return documents;
        }

        private XdsCodeBo GetCodeType(ClassificationType classification)
        {
            // A null classification becomes an empty XdsCodeBo instead of an exception.
            if (classification == null)
            {
                return new XdsCodeBo();
            }

            // The coding scheme is the first value of the slot found under the codingScheme name,
            // and the display name goes through InternationalStringToStringMapper, so a missing
            // name gives an empty string.
            SlotType1 codingScheme = classification.Slot.Find(XdsSlotName.CodingScheme);
            XdsCodeBo xdsCodeBo = new XdsCodeBo()
            {
                Code = classification.nodeRepresentation,
                CodingScheme = codingScheme.GetValueListValue(0u),
                DisplayName = internationalStringMapper.Map(classification.Name)
            };
            return xdsCodeBo;
        }

        private static string GetFolderUniqueId(RegistryObjectType folder)
        {
            if (folder == null)
            {
                throw new ArgumentNullException("folder");
            }

            // Matches on each external identifier's first localized name being exactly
            // XDSFolder.uniqueId, not on its identification scheme, and returns the value of the
            // first match, or null when none matches.
            string folderUniqueId = (from externalIdentifier in folder.ExternalIdentifier
                                     where
                                         externalIdentifier.Name != null && externalIdentifier.Name.LocalizedString != null
                                         && externalIdentifier.Name.LocalizedString.Length > 0
                                         && externalIdentifier.Name.LocalizedString[0].value == "XDSFolder.uniqueId"
                                     select externalIdentifier.value).FirstOrDefault();
            return folderUniqueId;
        }

        private static string GetFolderName(RegistryObjectType folder)
        {
            if (folder == null)
            {
                throw new ArgumentNullException("folder");
            }

            // Only the first localized string is used, and a missing name gives null, unlike
            // InternationalStringToStringMapper, which gives an empty string.
            if (folder.Name == null || folder.Name.LocalizedString == null || folder.Name.LocalizedString.Length == 0)
            {
                return null;
            }

            return folder.Name.LocalizedString[0].value;
        }

        private static string GetFolderDescription(RegistryObjectType folder)
        {
            if (folder == null)
            {
                throw new ArgumentNullException("folder");
            }

            // Same rule as GetFolderName: first localized string, or null when there is none.
            if (folder.Description == null || folder.Description.LocalizedString == null || folder.Description.LocalizedString.Length == 0)
            {
                return null;
            }

            return folder.Description.LocalizedString[0].value;
        }

        private DomainPatientIdBo GetPatientId(RegistryObjectType folder)
        {
            if (folder == null)
            {
                throw new ArgumentNullException("folder");
            }

            string patientId = folder.ExternalIdentifier.GetExternalIdentifierValue("urn:uuid:f64ffdf0-4b97-4e06-b79f-a52b38ec2f8a");

            // This branch is needed because PatientIdToDomainPatientIdMapper throws on a null or
            // empty id, so a folder without this identifier gets an id and an assigning authority
            // made of empty strings.
            if (patientId.IsNullOrEmpty())
            {
                //return empty string instead of null - per consistency with metadata level defined in spec.
                return new DomainPatientIdBo(string.Empty, new AssigningAuthorityBo(string.Empty));
            }

            // A present id must have the four-component shape the patient id mapper expects,
            // otherwise ArgumentException propagates out of Map.
            return patientIdMapper.Map(patientId);
        }

        #endregion Private Methods

        #region Fields

        private readonly SubmitObjectsRequest submitObjectsRequest;

        /// <summary>
        /// Both helper mappers are created once per FolderMapper and keep no instance state, so
        /// reusing them across calls carries nothing over.
        /// </summary>
        private readonly PatientIdToDomainPatientIdMapper patientIdMapper = new PatientIdToDomainPatientIdMapper();

        private readonly InternationalStringToStringMapper internationalStringMapper = new InternationalStringToStringMapper();

        #endregion Fields
    }
}
