/*
 * Builds an ebXML SubmitObjectsRequest from a submission set business object. Map stores the input
 * in a field, then CreateRegistryObjectList calls a fixed series of private builders that all read
 * that field and joins their output into one registry object list: the submission set package and
 * its marker classification, the document entries with their membership associations, the folders
 * with their classifications and associations, links into existing folders, document relationship
 * associations and an optional status-update association. Helper mappers created in the
 * constructor supply the slots, classifications, external identifiers, extrinsic objects and
 * folder packages. Each Map call overwrites the shared field, so the builders only see the input
 * of the latest call.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using GalraNo.Hie.Core;
using GalraNo.Hie.ExternalServiceTypes.EbXml;
using GalraNo.Hie.Xds.Core.BusinessLayer;

namespace GalraNo.Hie.Xds.Core.ServiceLayer
{
	public class SubmitObjectsRequestMapper : IMapper<SubmissionSetBo, SubmitObjectsRequest>
	{
		/// <summary>
		/// Node UUID used only by the fixed "rc01" classification that
		/// CreateRegistryObjectListClassifications attaches to the submission set.
		/// </summary>
		private const string RegistryObjectListClassificationNodeUuid = "urn:uuid:a54d6aa5-d40d-43f9-88c5-b4633d873bdd";

		/// <summary>
		/// The helper mappers below are created once in the constructor and reused on every Map
		/// call; each turns one part of the submission set or its documents and folders into ebXML
		/// types.
		/// </summary>
		private readonly XdsSubmissionSetToSlotMapper submissionSetToSlotMapper;
	    private readonly SubmissionSetToXdsClassificationMapper xdsClassificationMapper;
		private readonly SubmissionSetToExternalIdentifierMapper xdsExternalIdentifierMapper; 
		private readonly XdsDocumentEntryExtrinsicObjectMapper xdsDocumentEntryExtrinsicObjectMapper;
		private readonly XdsFolderRegistryPackageMapper xdsFolderRegistryPackageMapper;

		/// <summary>
		/// Input of the latest Map call. The private builders take no submission set parameter and
		/// read this field instead, so it has to be set before CreateRegistryObjectList runs.
		/// </summary>
		private SubmissionSetBo submissionSetBo;

		public SubmitObjectsRequestMapper()
		{
			this.submissionSetToSlotMapper = new XdsSubmissionSetToSlotMapper();
			this.xdsExternalIdentifierMapper = new SubmissionSetToExternalIdentifierMapper();
		    this.xdsClassificationMapper = new SubmissionSetToXdsClassificationMapper();
			this.xdsDocumentEntryExtrinsicObjectMapper = new XdsDocumentEntryExtrinsicObjectMapper();
			this.xdsFolderRegistryPackageMapper = new XdsFolderRegistryPackageMapper();
		}

		/// <summary>
		/// Rejects null with ArgumentNullException. Otherwise it keeps the input in the shared
		/// field and returns a request whose only filled member is the registry object list.
		/// </summary>
		public SubmitObjectsRequest Map(SubmissionSetBo submSetBo)
		{
			if (submSetBo == null)
			{
				throw new ArgumentNullException("submSetBo", "A Submission Set Business Object was expected.");
			}

			submissionSetBo = submSetBo;
			var submitObjectsRequest = new SubmitObjectsRequest
			{
				RegistryObjectList = CreateRegistryObjectList(),
			};

			return submitObjectsRequest;
		}

		private IdentifiableType[] CreateRegistryObjectList()
		{
			// Only reached when the method runs before Map has stored a submission set, because
			// Map already rejects null input.
			if (submissionSetBo == null)
			{
				throw new Exception("A SubmissionSet business object was expected.");
			}

            // The submission set package and its "rc01" classification always come first, so even
            // a set with no documents or folders yields a list of two objects.
            var identifiableTypeList = new List<IdentifiableType>
            {
                CreateSubmissionSetRegistryPackage(),
                CreateRegistryObjectListClassifications()
            };

			// The mapped entries are kept in a variable because the next call builds one HasMember
			// association per entry from each entry's id.
			var identifiableDocumentEntriesList = CreateDocumentEntries();
			identifiableTypeList.AddRange(identifiableDocumentEntriesList);
			identifiableTypeList.AddRange(CreateDocumentEntryAssociations(identifiableDocumentEntriesList));

			// The remaining groups each return an empty list when their source collection is null,
			// so any of them can be absent without breaking the list.
			var foldersIdentifierList = CreateFolders();
			identifiableTypeList.AddRange(foldersIdentifierList);

			var classificationsToFolder = ClassifyFolders();
			identifiableTypeList.AddRange(classificationsToFolder);

			var foldersAssociations = CreateFoldersAssociations();
			identifiableTypeList.AddRange(foldersAssociations);

			var existingFoldersAssociations = CreateExistingFoldersAssociations();
			identifiableTypeList.AddRange(existingFoldersAssociations);

			var replacementAssociations = CreateReplacementAssociations();
			identifiableTypeList.AddRange(replacementAssociations);

			var updateStatusAssociation = CreateUpdateStatusAssociation();
			identifiableTypeList.AddRange(updateStatusAssociation);

            return identifiableTypeList.ToArray();
		}

        /// <summary>
        /// Builds the relationship associations of each document: one association per non-empty
        /// field among ReplacementOf, AddendumTo, TransformationOf, ReplaceTransformationOf and
        /// SnapShotOf, so a document yields from zero up to five. For example, a document with
        /// ReplacementOf and AddendumTo set gives a Replace association followed by an Append
        /// association.
        /// </summary>
        private IEnumerable<IdentifiableType> CreateReplacementAssociations()
        {
            var result = new List<IdentifiableType>();
            
            // Need to add Replace and Append associations.
            if (submissionSetBo.DocumentBos == null)
                return result;

            submissionSetBo.DocumentBos.ForEach(delegate(DocumentBo doc)
                                                           {
                                                               // Null entries are skipped here, just as
                                                               // CreateDocumentEntries filters them out.
                                                               if (doc == null)
                                                               {
                                                                   return;
                                                               }
                                                               if(!String.IsNullOrEmpty(doc.ReplacementOf))
                                                               {
                                                                   result.Add(CreateAssociationType(doc, AssociationToTargetType.Replace));
                                                               }
                                                               if (!String.IsNullOrEmpty(doc.AddendumTo))
                                                               {
                                                                   result.Add(CreateAssociationType(doc, AssociationToTargetType.Append));
                                                               }
                                                               if (!String.IsNullOrEmpty(doc.TransformationOf))
                                                               {
                                                                   result.Add(CreateAssociationType(doc, AssociationToTargetType.Transform));
                                                               }
                                                               if (!String.IsNullOrEmpty(doc.ReplaceTransformationOf))
                                                               {
                                                                   result.Add(CreateAssociationType(doc, AssociationToTargetType.ReplaceTransform));
                                                               }
                                                               if (!String.IsNullOrEmpty(doc.SnapShotOf))
                                                               {
                                                                   result.Add(CreateAssociationType(doc, AssociationToTargetType.SnapShot));
                                                               }

                                                           });
            return result;
        }

		/// <summary>
		/// The association's source is the document's ExtrinsicObjectId and its id is a fresh
		/// "urn:uuid:" GUID; the switch then picks the target field and the optional code that
		/// matches the requested kind.
		/// </summary>
		private static AssociationType1 CreateAssociationType(DocumentBo doc, AssociationToTargetType associationToTargetType)
		{
			if (doc == null)
			{
				throw new ArgumentNullException("doc");
			}

	        var associationType = new AssociationType1
	 	        {
                    associationType = AssociationToTargetTypesVocabulary.GetValue(associationToTargetType),
					sourceObject = doc.ExtrinsicObjectId,
					id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
					objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association",
		        };

	        // Stays null for SnapShot, so snapshot associations never get a classification.
	        XdsCodeBo xdsCodeBo = null;

            switch (associationToTargetType)
            {
                case AssociationToTargetType.Append:
	                associationType.targetObject = doc.AddendumTo;
                    xdsCodeBo = doc.AddendumToCode;
                    break;
                case AssociationToTargetType.Replace:
	                associationType.targetObject = doc.ReplacementOf;
                    xdsCodeBo = doc.ReplacementOfCode;
                    break;
                case AssociationToTargetType.Transform:
					associationType.targetObject = doc.TransformationOf;
                    xdsCodeBo = doc.TransformationOfCode;
                    break;
                case AssociationToTargetType.ReplaceTransform:
	                associationType.targetObject = doc.ReplaceTransformationOf;
                    xdsCodeBo = doc.ReplaceTransformationOfCode;
                    break;
                case AssociationToTargetType.SnapShot:
					associationType.targetObject = doc.SnapShotOf;
                    break;
                // Other values, UpdateStatus among them, are rejected here; the update-status
                // association is built separately in CreateUpdateStatusAssociation.
                default:
                    throw new Exception(string.Format("Unsupported AssociationToTargetType '{0}'", associationToTargetType));
            }

            // When a code is present, a classification is attached whose classifiedObject is the
            // association's generated id. The code goes into nodeRepresentation, its coding scheme
            // into a one-value slot and its display name into Name.
            if(xdsCodeBo != null)
            {
                var slotTypes = new[]
		                    {
		                        CreateSlot(XdsSlotName.CodingScheme, xdsCodeBo.CodingScheme)
		                    };

                var classification = new ClassificationType()
                                     	{
                                     		id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
                                     		classifiedObject = associationType.id,
                                     		classificationScheme = "urn:uuid:abd807a3-4432-4053-87b4-fd82c643d1f3",
                                     		objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Classification",
                                     		nodeRepresentation = xdsCodeBo.Code,
                                     		Slot = slotTypes,
                                     		Name = XdsHelpers.CreateInternationalString(xdsCodeBo.DisplayName),
                                     	}; 
                associationType.Classification = new[]
			                                         {
			                                             classification
			                                         };

            }

            return associationType;
		}

		/// <summary>
		/// Gives each folder one classification pointing at its FolderId, with positional ids
		/// "FolderClassification0", "FolderClassification1" and so on; returns an empty list when
		/// there are no folders.
		/// </summary>
		private IEnumerable<IdentifiableType> ClassifyFolders()
		{
			var classificationsToFolders = new List<IdentifiableType>();
			if (submissionSetBo.FolderBos == null)
				return classificationsToFolders;

			IEnumerable<ClassificationType> classifications = submissionSetBo.FolderBos.Select((folder, i) => new ClassificationType()
			{
				classifiedObject = folder.FolderId,
				classificationNode = "urn:uuid:d9d542f3-6cc4-48b6-8870-ea235fbc94c2",
				id = String.Format("FolderClassification{0}", i),
				objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Classification"
			});

			// ToList runs the lazy Select once and returns a concrete list of the base type.
			return classifications.Cast<IdentifiableType>().ToList();
		}

		/// <summary>
		/// For each folder it adds a submission set to folder HasMember association, then a folder
		/// to document HasMember association for each id in DocumentExtrinsicIds, and finally a
		/// submission set to association HasMember for each folder-document association. One folder
		/// holding two documents yields 1 + 2 + 2 = 5 associations, ordered with all set-to-folder
		/// links first.
		/// </summary>
		private IEnumerable<IdentifiableType> CreateFoldersAssociations()
        {
            var foldersAssociations = new List<IdentifiableType>();
            var identifiableTypesList = new List<IdentifiableType>();

            if (submissionSetBo.FolderBos == null)
            {
                return foldersAssociations;
            }

            foreach (FolderBo folder in submissionSetBo.FolderBos)
			{
				AssociationType1 association = new AssociationType1()
				{
					id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
					associationType = "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember",
					sourceObject = submissionSetBo.SubmissionSetId,
					targetObject = folder.FolderId,
					objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association"
				};

				identifiableTypesList.Add(association);

				// AddRange runs the Select at once, so each GUID id is fixed in the stored object;
				// the later step reads these same ids back through foldDocAssoc.id.
				foldersAssociations.AddRange(folder.DocumentExtrinsicIds.Select(doc => new AssociationType1()
				{
					id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
					associationType = "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember",
					sourceObject = folder.FolderId,
					targetObject = doc,
					objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association"
				}));
			}

	        identifiableTypesList.AddRange(foldersAssociations);
	        identifiableTypesList.AddRange(foldersAssociations.Select(foldDocAssoc => new AssociationType1()
		                                                                               {
			                                                                               id =string.Format("urn:uuid:{0}", Guid.NewGuid()),
			                                                                               associationType ="urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember",
			                                                                               sourceObject = submissionSetBo.SubmissionSetId,
			                                                                               targetObject = foldDocAssoc.id,
			                                                                               objectType =	"urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association"
		                                                                               }));
	        return identifiableTypesList;
        }

		/// <summary>
		/// ExistingFolders maps a folder id to the ids of the documents it should gain. Each pair
		/// yields a folder-to-document association with the composite id
		/// "{folder}_{document}_Assoc" and a submission set association targeting that id. For
		/// folder "F1" and document "D1" both associations refer to "F1_D1_Assoc".
		/// </summary>
		private IEnumerable<IdentifiableType> CreateExistingFoldersAssociations()
		{
			var existingFoldersAssociations = new List<IdentifiableType>();
			var identifiableTypesList = new List<IdentifiableType>();

			if (submissionSetBo.ExistingFolders == null)
			{
				return existingFoldersAssociations;
			}

			foreach (KeyValuePair<string, List<string>> folder in submissionSetBo.ExistingFolders)
			{
				foreach (string documentId in folder.Value)
				{
					// This association gets a generated id of its own. Only its target is tied to the
					// second association's id.
					AssociationType1 firstAssociation = new AssociationType1()
					{
						id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
						associationType = "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember",
						sourceObject = submissionSetBo.SubmissionSetId,
						targetObject = String.Format("{0}_{1}_Assoc", folder.Key, documentId),
						objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association"
					};

					// The submission-set-side association is added before the association it
					// targets, so each pair keeps that order in the output.
					identifiableTypesList.Add(firstAssociation);

					AssociationType1 secondAssociation = new AssociationType1()
					{
						id = String.Format("{0}_{1}_Assoc", folder.Key, documentId),
						associationType = "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember",
						sourceObject = folder.Key,
						targetObject = documentId,
						objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association"
					};

					identifiableTypesList.Add(secondAssociation);
				}
			}

			existingFoldersAssociations.AddRange(identifiableTypesList);

			return existingFoldersAssociations;
		}

		/// <summary>
		/// Turns each folder into a registry package through the folder mapper, keeping the
		/// folders' order; null folders yield an empty list.
		/// </summary>
		private IEnumerable<IdentifiableType> CreateFolders()
		{
			if (submissionSetBo.FolderBos == null)
			{
				return new List<IdentifiableType>();
			}

            var list = new List<IdentifiableType>();
            list.AddRange(submissionSetBo.FolderBos.Select(folder => xdsFolderRegistryPackageMapper.Map(folder)));
            return list;
		}

		/// <summary>
		/// Builds the submission set package with id and lid taken straight from the business
		/// object and slots, classifications and external identifiers filled by the helper mappers.
		/// </summary>
		private IdentifiableType CreateSubmissionSetRegistryPackage()
		{
			var registryPackageType = new RegistryPackageType
			{
				id = submissionSetBo.SubmissionSetId,
				lid = submissionSetBo.LogicalId,
				Slot = submissionSetToSlotMapper.Map(submissionSetBo),
				Description = XdsHelpers.CreateInternationalString(submissionSetBo.Description),
				Name = XdsHelpers.CreateInternationalString(submissionSetBo.Name),
				Classification = CreateSubmissionSetClassifications(),
				ExternalIdentifier = CreateSubmissionSetExternalIdentifiers(),
			};

			// Status and version info are set only when their source strings are non-empty;
			// otherwise those members are left unset.
			if (!string.IsNullOrEmpty(submissionSetBo.Status))
			{
				registryPackageType.status = submissionSetBo.Status.GetStatus();
			}

			if (!string.IsNullOrEmpty(submissionSetBo.Version))
			{
				registryPackageType.VersionInfo = XdsHelpers.CreateVersionInfo(submissionSetBo.Version); 
			}

			return registryPackageType;
		}

		/// <summary>
		/// Maps each non-null document to an extrinsic object, keeping their order. The list
		/// capacity counts null entries as well, which only affects preallocation.
		/// </summary>
		private List<IdentifiableType> CreateDocumentEntries()
		{
			if (submissionSetBo.DocumentBos == null)
			{
				return new List<IdentifiableType>();
			}
			List<IdentifiableType> identifiableExtrinsicObjectTypes = new List<IdentifiableType>(submissionSetBo.DocumentBos.Count);
            
			identifiableExtrinsicObjectTypes.AddRange(submissionSetBo.DocumentBos.Where(d => d!=null).Select(document => xdsDocumentEntryExtrinsicObjectMapper.Map(document)));
			return identifiableExtrinsicObjectTypes;
		}

		/// <summary>
		/// Uses the fixed id "rc01", so every request carries one classification with that id that
		/// points at the submission set id.
		/// </summary>
		private IdentifiableType CreateRegistryObjectListClassifications()
		{
			var registryObjectListClassification = new ClassificationType
			       	{
			       		id = "rc01",
			       		classifiedObject = submissionSetBo.SubmissionSetId,
			       		classificationNode = RegistryObjectListClassificationNodeUuid,
			       	};

			return registryObjectListClassification;
		}

		/// <summary>
		/// Gives every mapped document entry one membership association. When DocumentBos is null,
		/// CreateDocumentEntries has also returned nothing, so the result is empty in either case.
		/// </summary>
		private IEnumerable<IdentifiableType> CreateDocumentEntryAssociations(ICollection<IdentifiableType> documentEntries)
		{
			var associationTypes = new List<IdentifiableType>();
			if (submissionSetBo.DocumentBos == null)
			{
				return associationTypes;
			}

			associationTypes = new List<IdentifiableType>();
			associationTypes.AddRange(documentEntries.Select(identifiableType => CreateDocumentEntryAssociation(identifiableType.id)));
			return associationTypes;
		}

		/// <summary>
		/// Every association gets a SubmissionSetStatus slot of "Original". A PreviousVersion slot
		/// is added only when a document whose ExtrinsicObjectId equals the given entry id has a
		/// non-empty PreviousVersion; without such a match only the status slot is set.
		/// </summary>
		private AssociationType1 CreateDocumentEntryAssociation(string documentObjectId)
		{
			var slots = new List<SlotType1>();
			slots.Add(CreateSlot(XdsSlotName.SubmissionSetStatus, "Original"));
            
            // DocumentBos is non-null here because the only caller returns early when it is null.
            var doc = submissionSetBo.DocumentBos.FirstOrDefault(d => d != null && d.ExtrinsicObjectId == documentObjectId);
			if (doc != null)
			{
				if (!String.IsNullOrEmpty(doc.PreviousVersion))
				{
					slots.Add(CreateSlot(XdsSlotName.PreviousVersion, doc.PreviousVersion));
				}
			}

			var associationType = new AssociationType1
			{
				id = string.Format("urn:uuid:{0}", Guid.NewGuid()),
				objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association",
				associationType = "urn:oasis:names:tc:ebxml-regrep:AssociationType:HasMember",
				sourceObject = submissionSetBo.SubmissionSetId,
				targetObject = documentObjectId,
				Slot = slots.ToArray()
			};

			return associationType;
		}

		/// <summary>
		/// Wraps one value in a one-element array and builds the slot with a new XdsSlotBuilder on
		/// each call.
		/// </summary>
		private static SlotType1 CreateSlot(XdsSlotName slotName, string value)
		{
			var slotBuilder = new XdsSlotBuilder();
			return slotBuilder.Build(slotName, new[] { value });
		}

		/// <summary>
		/// These two wrappers pass the stored submission set to the classification and external
		/// identifier mappers for the package built in CreateSubmissionSetRegistryPackage.
		/// </summary>
		private ClassificationType[] CreateSubmissionSetClassifications()
		{
            return this.xdsClassificationMapper.Map(submissionSetBo);
		}

		private ExternalIdentifierType[] CreateSubmissionSetExternalIdentifiers()
		{
            return this.xdsExternalIdentifierMapper.Map(submissionSetBo);
		}

		/// <summary>
		/// Returns null unless both statuses are non-empty and differ. For example, "Approved" to
		/// "Deprecated" yields an association, while "Approved" to "Approved" or an empty original
		/// yields null.
		/// </summary>
		private AssociationType1 CreateUpdateStatusAssociation(string id, string originalStatus, string newStatus)
		{
			AssociationType1 association = null;
			var slots = new List<SlotType1>();

			if (String.IsNullOrEmpty(originalStatus)==false && String.IsNullOrEmpty(newStatus)==false)
			{
				// status is different, then change occurs
				if (originalStatus != newStatus)
				{
					// create slots
					slots.Add(CreateSlot(XdsSlotName.NewStatus, newStatus.GetStatus()));
					// The NewStatus slot comes before the OriginalStatus slot, and both values are
					// converted with GetStatus before being stored.
					slots.Add(CreateSlot(XdsSlotName.OriginalStatus, originalStatus.GetStatus()));

					// create association
					association = new AssociationType1
					              	{
					              		id = "a2",
					              		associationType = AssociationToTargetTypesVocabulary.GetValue(AssociationToTargetType.UpdateStatus),
					              		sourceObject = submissionSetBo.SubmissionSetId,
					              		targetObject = id,
					              		objectType = "urn:oasis:names:tc:ebxml-regrep:ObjectType:RegistryObject:Association",
					              		Slot = slots.ToArray()
					              	};
				}
			}

			return association;
		}

		/// <summary>
		/// Gives a list with at most one element: empty when UpdateStatusBo is null or the statuses
		/// give no change, otherwise the association whose target is the update's
		/// AssociationToTarget.
		/// </summary>
		private IEnumerable<IdentifiableType> CreateUpdateStatusAssociation()
		{
			var identifiableTypes = new List<IdentifiableType>();
			if (submissionSetBo.UpdateStatusBo == null)
			{
				return identifiableTypes;
			}

			AssociationType1 updateStatusAssociation = CreateUpdateStatusAssociation(submissionSetBo.UpdateStatusBo.AssociationToTarget, submissionSetBo.UpdateStatusBo.OriginalStatus, submissionSetBo.UpdateStatusBo.NewStatus);
			if (updateStatusAssociation!=null)
			{
				identifiableTypes.Add(updateStatusAssociation);    
			}

			return identifiableTypes;
		}
	}
}
