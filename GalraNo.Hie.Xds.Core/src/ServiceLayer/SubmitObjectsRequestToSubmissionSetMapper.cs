/*
 * Turns an ebXML SubmitObjectsRequest into a SubmissionSetBo. Map stores the request, finds the
 * registry package that acts as the submission set and any packages classified as folders, and
 * then CreateSubmissionSet reads the set's fields from that package and maps the associated
 * documents and folders. It then adds status-update and previous-version data, records references
 * to folders not carried in the request, and attaches replace, append, transform and snapshot
 * targets to each document. Finally every document is given the set's source. The request, the
 * chosen package, the folder list and the folder mapper are instance fields that each Map call
 * overwrites, so concurrent Map calls on one instance would share them.
 */
namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
    using System;
    using System.Collections.Generic;
    using System.Linq;
    using BusinessLayer;
    using GalraNo.Hie.Core;
    using GalraNo.Hie.Core.BusinessObjects;
    using GalraNo.Hie.Core.Extensions;
    using ExternalServiceTypes.EbXml;


    /// <summary>
    /// Builds one SubmissionSetBo per Map call; the private helpers read the request and package
    /// held in fields instead of taking them as parameters.
    /// </summary>
    public class SubmitObjectsRequestToSubmissionSetMapper : IMapper<SubmitObjectsRequest, SubmissionSetBo>
    {
        /// <summary>
        /// Association type compared in CheckForUpdateMetadata to choose which submission-set
        /// associations supply a document's PreviousVersion slot.
        /// </summary>
        private const string AssociationTypeHasMember = "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember";
        /// <summary>
        /// One of the two objectType values that FindAllDocumentEntries accepts as a document
        /// entry.
        /// </summary>
        private const string DocumentEntryObjectTypeId = "urn:uuid:7edca82f-054d-47f2-a032-9b2a5b5186c1";
        /// <summary>
        /// Created once in the constructor and reused for every document of every request.
        /// </summary>
        private readonly DocumentMapper documentEntryMapper;
        /// <summary>
        /// Not readonly because Map builds a new FolderMapper around each incoming request.
        /// </summary>
        private FolderMapper folderMapper;
        /// <summary>
        /// Set by Map so every helper can search the same RegistryObjectList.
        /// </summary>
        private SubmitObjectsRequest submitObjectsRequest;
        private readonly PatientIdToDomainPatientIdMapper patientIdMapper = new PatientIdToDomainPatientIdMapper();
        private readonly InternationalStringToStringMapper internationalStringMapper = new InternationalStringToStringMapper();
        /// <summary>
        /// The package chosen by FindRegistryPackage; every GetSubmissionSet* helper and
        /// FindSubmissionSetAssociations read it, so it must be set before CreateSubmissionSet
        /// runs.
        /// </summary>
        private RegistryPackageType registryPackage;
        /// <summary>
        /// Stays null when no folder classification matched; GetFolders turns that into an empty
        /// list.
        /// </summary>
        private List<RegistryPackageType> folders;
        private readonly SlotToIntendedRecipientMapper intendedRecipientMapper;

        public SubmitObjectsRequestToSubmissionSetMapper()
        {
            documentEntryMapper = new DocumentMapper();
            intendedRecipientMapper = new SlotToIntendedRecipientMapper();
        }

        public SubmissionSetBo Map(SubmitObjectsRequest submitObjectsRequest)
        {
            if (submitObjectsRequest == null)
            {
                throw new ArgumentNullException("submitObjectsRequest",
                                                "A SubmitObjectsRequest EbXml service object was expected.");
            }

            this.submitObjectsRequest = submitObjectsRequest;
            // Built here rather than in the constructor because it is given the current request.
            folderMapper = new FolderMapper(submitObjectsRequest);
            // Collects every registry package in the request; both the submission set and the
            // folders are among them, and the next two calls separate them.
            RegistryPackageType[] registryPackageTypes =
                FindAllIdentifiableTypes<RegistryPackageType>(submitObjectsRequest.RegistryObjectList);

            // Throws XdsServiceLayerException when no package can be identified, so nothing is
            // mapped from an unidentifiable request.
            FindRegistryPackage(registryPackageTypes);
            FindFolders(registryPackageTypes);

            var submissionSetBo = CreateSubmissionSet();

            // Runs after creation because the set's Source is only known once CreateSubmissionSet
            // has built it.
            AssignSourceIdToAllDocuments(submissionSetBo);

            return submissionSetBo;
        }

        /// <summary>
        /// A folder is any registry package whose id appears as the classifiedObject of a top-level
        /// classification with the fixed node below. For example, a classification that classifies
        /// "F1" puts the package with id "F1" into folders, while a package with no such
        /// classification is left out.
        /// </summary>
        private void FindFolders(IEnumerable<RegistryPackageType> registryPackages)
        {
            if (registryPackages == null)
            {
                throw new ArgumentNullException("registryPackages");
            }

            // Only classifications listed directly in RegistryObjectList are searched here, not
            // those nested inside the packages.
            IEnumerable<ClassificationType> classifications = submitObjectsRequest.RegistryObjectList.OfType<ClassificationType>();

            // Cleared first so folders found by an earlier Map call do not carry over.
            folders = null;
            var folderIds = (classifications.Where(classification => classification.classificationNode != null
                                                               && classification.classificationNode.
                                                                      Equals(
                                                                          "urn:uuid:d9d542f3-6cc4-48b6-8870-ea235fbc94c2")
                            ).Select(classification => classification.classifiedObject)).ToList();

            foreach (RegistryPackageType registryPackageType in registryPackages.Where(
                registryPackageType => folderIds.Contains(registryPackageType.id)))
            {
                if (folders == null)
                {
                    folders = new List<RegistryPackageType>();
                }
                folders.Add(registryPackageType);
            }
        }

        /// <summary>
        /// Finds the submission set id from a classification with the fixed node below, first among
        /// top-level classifications and then among those nested in each package, and then looks up
        /// the package with that id. Either step failing throws XdsServiceLayerException.
        /// </summary>
        private void FindRegistryPackage(IEnumerable<RegistryPackageType> registryPackages)
        {
            if (registryPackages == null)
            {
                throw new ArgumentNullException("registryPackages");
            }

            IEnumerable<ClassificationType> classifications = submitObjectsRequest.RegistryObjectList.OfType<ClassificationType>();


            // The first matching classification wins; string.Equals compares ordinally and is
            // case-sensitive.
            string regPackId = (from classification in classifications
                                where classification.classificationNode != null
                                      && classification.classificationNode.
                                             Equals("urn:uuid:a54d6aa5-d40d-43f9-88c5-b4633d873bdd")
                                select classification.classifiedObject).FirstOrDefault();

            //this is the condition when the submission set has an existing folder (so the classification of the Extrinsic Object is missing) 
            //then we must find the packageid with another possibility
            if (regPackId == null)
            {
                // Packages are scanned in request order and the loop stops at the first one
                // holding a matching nested classification.
                foreach (RegistryPackageType registryPackageType in registryPackages)
                {
                    regPackId = (from classification in registryPackageType.Classification
                                where classification.classificationNode != null
                                      && classification.classificationNode.
                                             Equals("urn:uuid:a54d6aa5-d40d-43f9-88c5-b4633d873bdd")
                                select classification.classifiedObject).FirstOrDefault();

                    if (regPackId != null)
                    {
                        break;
                    }
                }
            }

            if (regPackId == null)
            {
                throw new XdsServiceLayerException("Registry Package can not be found by Classifications Node");
            }

            // Cleared first so a package from an earlier call cannot survive a failed lookup; the
            // first package whose id equals regPackId is taken.
            registryPackage = null;
            foreach (RegistryPackageType registryPackageType in registryPackages.Where(
                registryPackageType => regPackId.Equals(registryPackageType.id)))
            {
                registryPackage = registryPackageType;
                break;
            }

            if (registryPackage == null)
            {
                throw new XdsServiceLayerException("Registry package can not be identified as part of request");
            }
        }

        /// <summary>
        /// Every document ends up referencing the same DocumentSourceBo instance as the set,
        /// replacing whatever the document mapper assigned.
        /// </summary>
        private static void AssignSourceIdToAllDocuments(SubmissionSetBo submissionSetBo)
        {
            foreach (DocumentBo documentBo in submissionSetBo.DocumentBos)
            {
                documentBo.Source = submissionSetBo.Source;
            }
        }

        /// <summary>
        /// The object initializer runs its getters in the order written, so documents and folders
        /// are mapped before the later checks, which need DocumentBos, FolderBos and
        /// SubmissionSetId already filled.
        /// </summary>
        private SubmissionSetBo CreateSubmissionSet()
        {
            var submissionSetBo = new SubmissionSetBo
                                      {
                                          Authors = GetSubmissionSetAuthors(),
                                          SubmissionTime = GetSubmissionSetSubmissionTime(),
                                          ContentCodeBo = GetSubmissionSetContentTypeCode(),
                                          Description = GetSubmissionSetDescription(),
                                          DocumentBos = GetDocuments(),
                                          FolderBos = GetFolders(),
                                          Name = GetSubmissionSetName(),
                                          Patient = GetSubmissionSetPatientId(),
                                          Source = GetSubmissionSetSourceId(),
                                          UniqueId = GetSubmissionSetUniqueId(),
                                          IntendedRecipients = GetIntendedRecipients(),
                                          SubmissionSetId = registryPackage.id
                                      };

            // Needs DocumentBos set, since it matches association targets against each document's
            // ExtrinsicObjectId.
            CheckForUpdateMetadata(submissionSetBo);

            // Needs SubmissionSetId and FolderBos to decide which association sources are neither
            // the set itself nor a folder in this request.
            CheckForExistingFolders(submissionSetBo);

            // Five passes, one per association type, so a single document can receive several
            // kinds of target, such as both a replacement and an addendum.
            submissionSetBo.DocumentBos.ForEach(d => CheckForTargetOptions(d, AssociationToTargetType.Replace));
            submissionSetBo.DocumentBos.ForEach(d =>CheckForTargetOptions(d, AssociationToTargetType.Append));
            submissionSetBo.DocumentBos.ForEach(d => CheckForTargetOptions(d, AssociationToTargetType.Transform));
            submissionSetBo.DocumentBos.ForEach(d => CheckForTargetOptions(d, AssociationToTargetType.ReplaceTransform));
            submissionSetBo.DocumentBos.ForEach(d => CheckForTargetOptions(d, AssociationToTargetType.SnapShot));

            return submissionSetBo;
        }

        //Use association type to check whether given document has any associated objects to target.
        private void CheckForTargetOptions(DocumentBo document, AssociationToTargetType associationType)
        {
            if (document == null)
            {
                throw new ArgumentNullException("document");
            }

            // Translates the enum value into the associationType string that is compared against
            // each AssociationType1.
            String associationTypeValue = AssociationToTargetTypesVocabulary.GetValue(associationType);

            //get reg obj id of given document.
            string regObj = (from obj in submitObjectsRequest.RegistryObjectList.
                                 OfType<ExtrinsicObjectType>().
                                 Where(extrincicObj => extrincicObj.ExternalIdentifier != null).
                                 SelectMany(extrincicObj => extrincicObj.ExternalIdentifier,
                                            (extrincicObj, extIdent) =>
                                            new
                                                {
                                                    extrincicObj,
                                                    extIdent
                                                })
                             where obj.extIdent.value == document.UniqueId
                             select obj.extIdent.registryObject).FirstOrDefault();

            // No extrinsic object carries an identifier with this UniqueId, so there is nothing to
            // link.
            if (String.IsNullOrEmpty(regObj))
            {
                return;
            }

            //get association type of given type pointed by given document.
            AssociationType1 association = (from obj in submitObjectsRequest.RegistryObjectList.OfType<AssociationType1>()
                                            where obj.associationType == associationTypeValue
                                                  && obj.sourceObject == regObj
                                            select obj).FirstOrDefault();

            // The document has no association of this type.
            if (association == null)
            {
                return;
            }

            //Get the target object or document related to passed in target option eg. replace, append, transform, etc...
            string targetObject = association.targetObject;
            if (String.IsNullOrEmpty(targetObject))
            {
                return;
            }

            //Assign the appropriate value to Document BO for each target options. 
            switch (associationType)
            {
                case AssociationToTargetType.Replace:
                    document.ReplacementOf = targetObject;
                    document.ReplacementOfCode = GetAssociationDocumentCode(association);
                    break;
                case AssociationToTargetType.Append:
                    document.AddendumTo = targetObject;
                    document.AddendumToCode = GetAssociationDocumentCode(association);
                    break;
                case AssociationToTargetType.Transform:
                    document.TransformationOf = targetObject;
                    document.TransformationOfCode = GetAssociationDocumentCode(association);
                    break;
                case AssociationToTargetType.ReplaceTransform:
                    document.ReplaceTransformationOf = targetObject;
                    document.ReplaceTransformationOfCode = GetAssociationDocumentCode(association);
                    break;
                case AssociationToTargetType.SnapShot:
                    // Snapshot targets get no code, unlike the other four kinds.
                    document.SnapShotOf = targetObject; 
                    break;
                default:
                    // Not reached from CreateSubmissionSet, which passes only the five values
                    // handled above.
                    throw new Exception(String.Format("Unsupported AssociationToTargetType '{0}'", associationType));
            }
        }

        //get the document code as part of Association.
        private XdsCodeBo GetAssociationDocumentCode(AssociationType1 association)
        {
            if (association.Classification == null)
            {
                return null;
            }

            string codingSchemeUuid = "urn:uuid:abd807a3-4432-4053-87b4-fd82c643d1f3";
            ClassificationType classificationType =
                association.Classification.Find(c => c.classificationScheme == codingSchemeUuid);

            if (classificationType != null)
            {
                return GetCodeType(classificationType);
            }

            return null;
        }

        /// <summary>
        /// A null classification gives an empty XdsCodeBo rather than null; otherwise the code
        /// comes from nodeRepresentation, the scheme from the CodingScheme slot and the display
        /// name from the classification's Name.
        /// </summary>
        private XdsCodeBo GetCodeType(ClassificationType classification)
        {
            if (classification == null)
            {
                return new XdsCodeBo();
            }

            SlotType1 codingSchemeSlot = classification.Slot.Find(XdsSlotName.CodingScheme);
            var authorBo = new XdsCodeBo
                               {
                                   Code = classification.nodeRepresentation,
                                   CodingScheme = codingSchemeSlot.GetValueListValue(),
                                   DisplayName = internationalStringMapper.Map(classification.Name)
                               };
            return authorBo;
        }

        //Loop through associations to see if the updated documents have identified any existing folders
        //Fill the hashtable of existing folders
        private void CheckForExistingFolders(SubmissionSetBo submissionSet)
        {
            if (submissionSet.ExistingFolders == null)
            {
                submissionSet.ExistingFolders = new Dictionary<string, List<string>>();
            }

            // Includes associations from every source, not only those from the submission set.
            IEnumerable<AssociationType1> associations = FindAllAssociations();

            List<string> allIds = GetAllAssociatedIdsOfSubmissionSet();

            var ids = allIds.Where(i => !IsInCurrentDocumentOrFolder(submissionSet, i)).ToList();
            // Nothing references an object outside this request, so the dictionary stays as it is.
            if (!ids.Any())
            {
                return;
            }
            // Pairs each outside id with any association bearing that id; a duplicate id in the
            // list yields the same association twice and so adds its target twice.
            var associationsOrderedPairs = from id in ids
                                           from association in associations
                                           where association.id == id
                                           select new {id, association};

                        foreach (AssociationType1 association in associationsOrderedPairs.Select(a=>a.association))
            {
                List<string> list;
                if (!association.sourceObject.Equals(submissionSet.SubmissionSetId)
                    && !IsInCurrentFolder(submissionSet, association.sourceObject)
                    )
                {
                    // The first target for a source creates its list and later targets append to
                    // it.
                    if (!submissionSet.ExistingFolders.TryGetValue(association.sourceObject, out list))
                    {
                        submissionSet.ExistingFolders.Add(association.sourceObject,
                                                          new List<string>
                                                              {
                                                                  association.
                                                                      targetObject
                                                              });
                    }
                    else
                    {
                        list.Add(association.targetObject);
                        submissionSet.ExistingFolders[association.sourceObject] = list;
                    }
                }
            }
        }

        /// <summary>
        /// Matches documents by ExtrinsicObjectId and folders by FolderId.
        /// </summary>
        private bool IsInCurrentDocumentOrFolder(SubmissionSetBo submissionSetBo, string id)
        {
            return submissionSetBo.DocumentBos.Any(d => d.ExtrinsicObjectId == id)
                   || IsInCurrentFolder(submissionSetBo, id);
        }

        private bool IsInCurrentFolder(SubmissionSetBo submissionSetBo, string id)
        {
            return submissionSetBo.FolderBos.Any(f => f.FolderId == id);
        }

        /// <summary>
        /// Returns an empty list, never null, when no folders were found.
        /// </summary>
        private List<FolderBo> GetFolders()
        {
            var result = new List<FolderBo>();
            if (folders != null)
            {
                folders.ForEach(folder => result.Add(folderMapper.Map(folder)));
            }
            return result;
        }

        /// <summary>
        /// Builds one AuthorBo per classification on the package with the fixed scheme below,
        /// reading the first value (index 0) of each author slot; returns an empty list when there
        /// are none.
        /// </summary>
        private List<AuthorBo> GetSubmissionSetAuthors()
        {
            var result = new List<AuthorBo>();

            const string classificationType = "urn:uuid:a7058bb9-b4e4-4307-ba5b-e3f0ab85e12d";
            ClassificationType[] classifcations = registryPackage.Classification.FindAll(classificationType);

            if (classifcations.IsNullOrEmpty())
            {
                return result;
            }

            foreach (var classification in classifcations)
            {
                var slot = classification.Slot;
                var author = new AuthorBo
                    {
                        //The oasis profile shows Person, Institution, Role, Specialty, EmailAddress in the AuthorSlots - though we are not storing them all yet.
                        Person = slot.GetValueListValue(XdsSlotName.AuthorPerson, 0),
                        Institution = slot.GetValueListValue(XdsSlotName.AuthorInstitution, 0),
                        Role = slot.GetValueListValue(XdsSlotName.AuthorRole, 0),
                        Specialty = slot.GetValueListValue(XdsSlotName.AuthorSpecialty, 0),
                        EmailAddress = slot.GetValueListValue(XdsSlotName.AuthorTelecommunication, 0)
                    };
                result.Add(author);
            }

            return result;
        }

        /// <summary>
        /// Returns an empty XdsCodeBo when the package has no classification of this scheme; the
        /// display name is taken from the classification's Description, not its Name as in
        /// GetCodeType.
        /// </summary>
        private XdsCodeBo GetSubmissionSetContentTypeCode()
        {
            //Content Type Code
            const string classificationScheme = "urn:uuid:aa543740-bdda-424e-8c96-df4873be8500";
            ClassificationType classificationType = registryPackage.Classification.Find(classificationScheme);
            if (classificationType == null)
            {
                return new XdsCodeBo();
            }
            SlotType1[] slot = classificationType.Slot;
            var authorBo = new XdsCodeBo
                {
                    Code = classificationType.nodeRepresentation,
                    CodingScheme = slot.GetValueListValue(XdsSlotName.CodingScheme),
                    DisplayName = internationalStringMapper.Map(classificationType.Description)
                };
            return authorBo;
        }

        private string GetSubmissionSetDescription()
        {
            return internationalStringMapper.Map(registryPackage.Description);
        }

        private string GetSubmissionSetName()
        {
            return internationalStringMapper.Map(registryPackage.Name);
        }

        /// <summary>
        /// When the package carries no identifier of this scheme, the result is a patient id with
        /// empty value and empty assigning authority rather than null.
        /// </summary>
        private DomainPatientIdBo GetSubmissionSetPatientId()
        {
            //PatientID on Submission Set
            const string externalIdentifierSchemeId = "urn:uuid:6b5aea1a-874d-4603-a4bc-96a0a7b38446";

            string externalIdentifier =
                registryPackage.ExternalIdentifier.GetExternalIdentifierValue(externalIdentifierSchemeId);

            if (externalIdentifier.IsNullOrEmpty())
                return new DomainPatientIdBo(string.Empty, new AssigningAuthorityBo(string.Empty));

            DomainPatientIdBo result = patientIdMapper.Map(externalIdentifier);
            return result;
        }

        /// <summary>
        /// The single external identifier value is used as the Oid, Description and Name, and the
        /// source is always marked active.
        /// </summary>
        private DocumentSourceBo GetSubmissionSetSourceId()
        {
            const string externalIdId = "urn:uuid:554ac39e-e3fe-47fe-b233-965d2a147832";
            string externalIdentifier =
                registryPackage.ExternalIdentifier.GetExternalIdentifierValue(externalIdId);

            var documentSourceBo = new DocumentSourceBo
                {
                    Oid = externalIdentifier,
                    Description = externalIdentifier,
                    Name = externalIdentifier,
                    Active = true
                };
            return documentSourceBo;
        }

        /// <summary>
        /// The slot value is returned as raw text and is not parsed as a time.
        /// </summary>
        private string GetSubmissionSetSubmissionTime()
        {
            return registryPackage.Slot.GetValueListValue(XdsSlotName.SubmissionTime);
        }

        private string GetSubmissionSetUniqueId()
        {
            const string uniqueIdId = "urn:uuid:96fdda7c-d067-4183-912e-bf5ee74998a8";
            return registryPackage.ExternalIdentifier.GetExternalIdentifierValue(uniqueIdId);
        }

        private List<IntendedRecipient> GetIntendedRecipients()
        {
            // Find returns the slot with the intended-recipient name, which the mapper turns into
            // the recipient list.
            SlotType1 intendedRecipientSlot = registryPackage.Slot.Find(XdsSlotName.SubmissionSetIntendedRecipient);

            return intendedRecipientMapper.Map(intendedRecipientSlot);
        }

        /// <summary>
        /// Only document entries that are targets of associations from the submission set are
        /// mapped, so document entries not linked to the set are dropped.
        /// </summary>
        private List<DocumentBo> GetDocuments()
        {
            ExtrinsicObjectType[] documentEntries = FindAssociatedDocumentEntries(submitObjectsRequest.RegistryObjectList);

            return
                documentEntries.Select(documentEntry => documentEntryMapper.Map(documentEntry))
                    .ToList();
        }

        private ExtrinsicObjectType[] FindAssociatedDocumentEntries(IdentifiableType[] registryObjectList)
        {
            ExtrinsicObjectType[] extrinsicObjectTypes = FindAllDocumentEntries();
            return FindDocumentEntriesOnlyAssociatedWithSubmissionSet(extrinsicObjectTypes);
        }

        /// <summary>
        /// Keeps extrinsic objects whose objectType equals either of the two accepted values; any
        /// other extrinsic object is ignored.
        /// </summary>
        private ExtrinsicObjectType[] FindAllDocumentEntries()
        {
            ExtrinsicObjectType[] extrinsicObjectTypes =
                FindAllIdentifiableTypes<ExtrinsicObjectType>(submitObjectsRequest.RegistryObjectList);

            ExtrinsicObjectType[] documentEntries = Array.FindAll(extrinsicObjectTypes, 
                                                    (eo) => (
                                                                (eo.objectType == DocumentEntryObjectTypeId)
                                                                ||
                                                                (eo.objectType == "urn:uuid:34268e47-fdf5-41a6-ba33-82133c465248")
                                                    ));

            return documentEntries;
        }

        /// <summary>
        /// An entry is kept when its id equals the targetObject of any association sourced from the
        /// submission set.
        /// </summary>
        private ExtrinsicObjectType[] FindDocumentEntriesOnlyAssociatedWithSubmissionSet(ExtrinsicObjectType[] documentEntries)
        {
            List<string> listOfPossibleAssociatedIds = GetAllAssociatedIdsOfSubmissionSet();
            return Array.FindAll(documentEntries, documentEntry => listOfPossibleAssociatedIds.Contains(documentEntry.id));
        }
        
        /// <summary>
        /// Takes the first UpdateStatus association from the submission set as the set's status
        /// update, reading the first NewStatus and OriginalStatus values. Then each HasMember
        /// association from the set that targets a document's ExtrinsicObjectId gives that document
        /// its PreviousVersion.
        /// </summary>
        private void CheckForUpdateMetadata(SubmissionSetBo submissionSetBo)
        {
            AssociationType1[] associations = FindSubmissionSetAssociations();

            String associationTypeValue = AssociationToTargetTypesVocabulary.GetValue(
                AssociationToTargetType.UpdateStatus);
            
            AssociationType1 updateAssociation = (from a in associations
                                                  where a.associationType == associationTypeValue
                                                  select a).FirstOrDefault();

            // Without such an association UpdateStatusBo is left unset.
            if (updateAssociation != null)
            {
                submissionSetBo.UpdateStatusBo = new XdsAssociationBo
                    {
                        AssociationToTarget = updateAssociation.targetObject,
                        NewStatus = updateAssociation.Slot.GetValueListValue(XdsSlotName.NewStatus, 0),
                        OriginalStatus = updateAssociation.Slot.GetValueListValue(XdsSlotName.OriginalStatus, 0)
                    };
            }

            if (submissionSetBo.DocumentBos == null)
            {
                return;
            }

            // Every association is compared with every document; if two HasMember associations
            // target one document, the later one's PreviousVersion is kept.
            foreach (AssociationType1 association in associations)
            {
                foreach (DocumentBo documentBo in submissionSetBo.DocumentBos)
                {
                    if (documentBo.ExtrinsicObjectId == association.targetObject
                        &&
                        association.associationType == AssociationTypeHasMember
                        )
                    {
                        documentBo.PreviousVersion = association.Slot.GetValueListValue(XdsSlotName.PreviousVersion, 0);
                    }
                }
            }
        }

        /// <summary>
        /// Returns the target of every association whose source is the submission set, in request
        /// order and with duplicates kept.
        /// </summary>
        private List<string> GetAllAssociatedIdsOfSubmissionSet()
        {
            var ids = new List<string>();
            AssociationType1[] associations = FindSubmissionSetAssociations();
            foreach (AssociationType1 association in associations)
            {
                ids.Add(association.targetObject);
            }
            return ids;
        }

        /// <summary>
        /// Limits associations to those sourced from the chosen registry package, so it depends on
        /// FindRegistryPackage having run.
        /// </summary>
        private AssociationType1[] FindSubmissionSetAssociations()
        {
            AssociationType1[] associationTypes =
                FindAllIdentifiableTypes<AssociationType1>(submitObjectsRequest.RegistryObjectList);

            AssociationType1[] registryPackageAssociations =
                Array.FindAll(associationTypes, (at) => at.sourceObject == registryPackage.id);
            return registryPackageAssociations;
        }

        /// <summary>
        /// Keeps the elements that are instances of T, preserving their order, and returns them
        /// typed as T.
        /// </summary>
        private static T[] FindAllIdentifiableTypes<T>(IdentifiableType[] identifiableTypes) where T : class
        {
            IdentifiableType[] allInstances =
                Array.FindAll(identifiableTypes, x => x is T);
            return Array.ConvertAll(allInstances, objectAsBaseType => objectAsBaseType as T);
        }

        /// <summary>
        /// Unlike FindSubmissionSetAssociations, this returns every association in the request
        /// whatever its source.
        /// </summary>
        private IEnumerable<AssociationType1> FindAllAssociations()
        {
             AssociationType1[] associationTypes =
                FindAllIdentifiableTypes<AssociationType1>(submitObjectsRequest.RegistryObjectList);

            return associationTypes;
        }
    }
}
