/*
 * Validates incoming XDS registry and repository requests in a WCF service before the operation
 * runs, as an IParameterInspector. BeforeCall picks its checks by operation name. A missing input,
 * request or query object throws a FaultException at once. Metadata problems are instead logged
 * and added to OperationContext.Current.Extensions as RequestValidationProblemContainer entries,
 * and the call continues, so one request can collect several problems. Register and update
 * transactions inspect the ebXML RegistryObjectList, provide-and-register also compares each
 * attached document with its size and hash slots, and stored queries are routed by query id to
 * per-query parameter checks; a request that reaches the end of its case is then passed to
 * RequestIdHandler.SetRequestId.
 */
namespace GalraNo.Hie.Xds.Core.Behaviors
{
    using System.Collections.Generic;
    using System.Linq;
    using System.ServiceModel;
    using System.ServiceModel.Dispatcher;

    using GalraNo.Hie.Core.Extensions;
    using GalraNo.Hie.ExternalServiceTypes;
    using GalraNo.Hie.ExternalServiceTypes.EbXml;
    using GalraNo.Hie.Xds.Core.ServiceLayer;

    using GalraNo.Core.Logging;

    /// <summary>
    /// As an IParameterInspector, BeforeCall receives the deserialized operation arguments before
    /// the service method runs, and AfterCall receives its results; only BeforeCall does any work.
    /// </summary>
    public class XdsParameterInspector : IParameterInspector
    {
        /// <summary>
        /// Receives every validation message before it is recorded in the operation context, and is
        /// also handed to the RequestIdHandler.
        /// </summary>
        private readonly ICoreLogger logger;

        /// <summary>
        /// Built in the constructor and used at the end of each switch case that reaches its break.
        /// It still runs after errors were recorded in the context, because recorded errors do not
        /// throw.
        /// </summary>
        private readonly RequestIdHandler requestIdHandler;

        /// <summary>
        /// Only the logger is kept; the RequestIdHandler is built from it here, so both write to
        /// the same logger.
        /// </summary>
        public XdsParameterInspector(ICoreLogger logger, string serviceName)
        {
            this.logger = logger;
            this.requestIdHandler = new RequestIdHandler(logger);
        }

        /// <summary>
        /// Returns null on every path, so the correlationState later passed to AfterCall is always
        /// null. Missing structural objects throw a FaultException. Metadata errors only add
        /// containers to the operation context and fall through, so the service operation still
        /// runs. Operation names not in the switch get no checks beyond the non-empty inputs test.
        /// </summary>
        public object BeforeCall(string operationName, object[] inputs)
        {
            // Rejects both a null array and one with zero arguments, before any case indexes
            // inputs[0].
            if (inputs.IsNullOrEmpty())
            {
                throw new FaultException("Parameters are missing");
            }

            switch (operationName)
            {
                case "DocumentRepository_ProvideAndRegisterDocumentSetb":
                    {
                        // Only the first argument is inspected. A wrong runtime type makes the
                        // as-cast yield null, which leads to the fault below.
                        var input = inputs[0] as DocumentRepository_ProvideAndRegisterDocumentSetbRequest;
                        if (input == null)
                        {
                            throw new FaultException("Input Parameter is missing");
                        }

                        var request = input.ProvideAndRegisterDocumentSetRequest;
                        if (request == null)
                        {
                            throw new FaultException("Request Parameter is missing");
                        }

                        // A request with no Document array stops here. The error is recorded and
                        // null returned, so the metadata, size and hash checks and SetRequestId
                        // are all skipped for it.
                        if (request.Document == null)
                        {
                            logger.Error("XDSMissingDocument!!! XDSDocumentEntry exists in metadata with no corresponding attached document.");
                            var faultMessageContainer = new RequestValidationProblemContainer("XDSMissingDocument", "XDSDocumentEntry exists in metadata with no corresponding attached document.");
                            OperationContext.Current.Extensions.Add(faultMessageContainer);
                            return null;
                        }

                        // Every attached document needs a registry object with the same id that is
                        // an ExtrinsicObjectType. Find gives null for an unknown id, and the
                        // as-cast gives null for another type, so either case trips Any. Example:
                        // documents Doc1 and Doc2 with only Doc1 in the list give null for Doc2
                        // and record XDSMissingDocumentMetadata. This lookup reads
                        // SubmitObjectsRequest.RegistryObjectList directly, so both are expected
                        // to be present.
                        if (request.Document.Select(documentContent => request.SubmitObjectsRequest.RegistryObjectList.Find(t => t.id == documentContent.id) as ExtrinsicObjectType)
                                .Any(documentEntry => documentEntry == null))
                        {
                            logger.Error("XDSMissingDocumentMetadata!!! MIME package contains MIME part with Content-Id header not found in metadata.");
                            var faultMessageContainer = new RequestValidationProblemContainer("XDSMissingDocumentMetadata", "MIME package contains MIME part with Content-Id header not found in metadata.");
                            OperationContext.Current.Extensions.Add(faultMessageContainer);
                            return null;
                        }

                        // Reached only when every document has matching metadata, so each document
                        // id below resolves to at least one registry object.
                        this.EnsureDocumentsSizeAndHash(request);
                        this.requestIdHandler.SetRequestId(request.SubmitObjectsRequest);
                        break;
                    }
                case "DocumentRegistry_RegistryStoredQuery":
                    {
                        // A null or mistyped argument becomes null here.
                        // ValidateStoredQueryTransaction turns that into a FaultException, so it
                        // must run before SetRequestId reads AdhocQueryRequest.
                        var input = inputs[0] as DocumentRegistry_RegistryStoredQueryRequest;
                        this.ValidateStoredQueryTransaction(input);
                        this.requestIdHandler.SetRequestId(input.AdhocQueryRequest);
                        break;
                    }
                case "DocumentRegistry_UpdateDocumentSet":
                    {
                        // The update operation arrives in the same request type as register, but
                        // it is held to ValidateUpdateMetadata's rules rather than the full
                        // register checks.
                        var input = inputs[0] as DocumentRegistry_RegisterDocumentSetbRequest;
                        this.ValidateUpdateDocumentSetTransaction(input);

                        this.requestIdHandler.SetRequestId(input.SubmitObjectsRequest);
                        break;
                    }
                // Both operation names share the same request type and the register checks.
                case "DocumentRegistry_RegisterOnDemandDocumentEntry":
                case "DocumentRegistry_RegisterDocumentSetb":
                    {
                        var input = inputs[0] as DocumentRegistry_RegisterDocumentSetbRequest;
                        this.ValidateRegisterDocumentSetTransaction(input);
                        this.requestIdHandler.SetRequestId(input.SubmitObjectsRequest);
                        break;
                    }
            }

            return null;
        }

        /// <summary>
        /// Compares each attached document with the size and hash slots of the registry objects
        /// that share its id. Mismatches are logged and recorded as XDSRepositoryMetadataError
        /// containers, never thrown, so one request can collect several. A document whose metadata
        /// has no size or hash slot is not checked for that value.
        /// </summary>
        private void EnsureDocumentsSizeAndHash(ProvideAndRegisterDocumentSetRequestType request)
        {
            request.Document.ToList().ForEach(doc =>
                {
                    // Gathers every slot named size across all registry objects with this
                    // document's id. Only the first value of each slot is read.
                    foreach (var slot in request.SubmitObjectsRequest.RegistryObjectList.Where(regObjList => regObjList.id == doc.id)
                                                                    .SelectMany(regObjList => regObjList.Slot.Where(slot => slot.name == "size"), (regObjList, slot) => slot))
                    {
                        int size;
                        // A value that does not parse as an int, such as "12kb", records an error.
                        if (!int.TryParse(slot.ValueList.Value[0], out size))
                        {
                            var error = string.Format("Invalid size for the document '{0}'. Expected int but actually was {1}", doc.id, slot.ValueList.Value[0]);
                            logger.Error(error);
                            var sizeFault = new RequestValidationProblemContainer("XDSRepositoryMetadataError", error);
                            OperationContext.Current.Extensions.Add(sizeFault);
                        }

                        // The stated size is compared with the byte length of the attached
                        // content. Example: a slot value of "1000" for a 1024-byte document
                        // records an error reading Expected 1000 but actually was 1024.
                        if (size != doc.Value.Length)
                        {
                            var error = string.Format("Invalid size for the document '{0}'. Expected {2} but actually was {1}", doc.id, doc.Value.Length, slot.ValueList.Value[0]);
                            logger.Error(error);
                            var sizeFault = new RequestValidationProblemContainer("XDSRepositoryMetadataError", error);
                            OperationContext.Current.Extensions.Add(sizeFault);
                        }
                    }

                    // Same lookup as the size loop above, but for slots named hash.
                    foreach (var slot in request.SubmitObjectsRequest.RegistryObjectList.Where(regObjList => regObjList.id == doc.id)
                                                                    .SelectMany(regObjList => regObjList.Slot.Where(slot => slot.name == "hash"), (regObjList, slot) => slot))
                    {
                        // The hash is recomputed from the full content for each matching hash
                        // slot.
                        var hash = Core.XdsHelpers.CalculateHash(doc.Value);
                        // The comparison ignores case, so values that differ only in letter case
                        // match.
                        if (!slot.ValueList.Value[0].Equals(hash, System.StringComparison.InvariantCultureIgnoreCase))
                        {
                            var error = string.Format("Invalid hash for the document '{0}'. Expected {2} but actually was {1}", doc.id, hash, slot.ValueList.Value[0]);
                            logger.Error(error);
                            var hashFault = new RequestValidationProblemContainer("XDSRepositoryMetadataError", error);
                            OperationContext.Current.Extensions.Add(hashFault);
                        }
                    }
                });
        }

        /// <summary>
        /// Nothing is inspected after the operation. The correlationState here is the null returned
        /// by BeforeCall.
        /// </summary>
        public void AfterCall(string operationName, object[] outputs, object returnValue, object correlationState)
        {
        }

        /// <summary>
        /// Checks that the request structure exists, then applies only the update-specific document
        /// rules.
        /// </summary>
        private void ValidateUpdateDocumentSetTransaction(DocumentRegistry_RegisterDocumentSetbRequest input)
        {
            this.ValidateForNullArgument(input);
            this.ValidateUpdateMetadata(input.SubmitObjectsRequest.RegistryObjectList);
        }

        /// <summary>
        /// Throws if the structure is missing, then records every metadata problem found in the
        /// registry object list.
        /// </summary>
        private void ValidateRegisterDocumentSetTransaction(DocumentRegistry_RegisterDocumentSetbRequest input)
        {
            this.ValidateForNullArgument(input);
            this.ValidateRegistryObjectList(input.SubmitObjectsRequest.RegistryObjectList);
        }

        /// <summary>
        /// Each check throws a FaultException, so callers can read
        /// input.SubmitObjectsRequest.RegistryObjectList afterwards without null checks. Example: a
        /// request whose SubmitObjectsRequest is present but whose RegistryObjectList is null fails
        /// on the third check.
        /// </summary>
        private void ValidateForNullArgument(DocumentRegistry_RegisterDocumentSetbRequest input)
        {
            if (input == null)
            {
                throw new FaultException("Input parameter is missing.");
            }

            var submitObjectsRequest = input.SubmitObjectsRequest;
            if (submitObjectsRequest == null)
            {
                throw new FaultException("A SubmitObjectRequest object is required to create business objects.");
            }

            if (submitObjectsRequest.RegistryObjectList == null)
            {
                throw new FaultException("There was no RegistryObjectList object with this request.");
            }
        }

        /// <summary>
        /// Splits the list by runtime type and runs each check in turn. None stops on error, so all
        /// problems are recorded together. Objects of other types are ignored; ValidatePatient
        /// receives the whole list and filters it itself.
        /// </summary>
        private void ValidateRegistryObjectList(IdentifiableType[] registryObjectList)
        {
            var classificationTypes = registryObjectList.OfType<ClassificationType>().ToList();
            var registryPackageTypes = registryObjectList.OfType<RegistryPackageType>().ToList();
            var documentObjectList = registryObjectList.OfType<ExtrinsicObjectType>().ToList();

            this.ValidateClassifications(classificationTypes);
            this.ValidateSubmissionSet(classificationTypes, registryPackageTypes);
            this.ValidateFolder(classificationTypes, registryPackageTypes);
            this.ValidateUniqueId(registryPackageTypes);
            this.ValidatePatient(registryObjectList);
            this.ValidateDocument(documentObjectList);
        }

        /// <summary>
        /// Applies the per-document checks used for registration, then requires each document entry
        /// to carry a logical id that differs from its id. Example: an entry with id and lid both
        /// null, or both empty, records both errors, because the equality test also holds for two
        /// nulls.
        /// </summary>
        private void ValidateUpdateMetadata(IEnumerable<IdentifiableType> registryObjectList)
        {
            var documentObjectList = registryObjectList.OfType<ExtrinsicObjectType>().ToList();

            this.ValidateDocument(documentObjectList);

            foreach (var documentObject in documentObjectList)
            {
                if (string.IsNullOrEmpty(documentObject.lid))
                {
                    this.AddErrorToContainer("XDSRegistryMetadataError", "ExtrinsicObject (DocumentEntry) does not contains the document logical id.");
                }

                if (documentObject.id == documentObject.lid)
                {
                    this.AddErrorToContainer("XDSRegistryMetadataError", "ExtrinsicObject (DocumentEntry) document logical id and document UUID are identical.");
                }
            }
        }

        /// <summary>
        /// Reads a patient id from every ExtrinsicObjectType and RegistryPackageType entry. It
        /// records an error for each entry that lacks one, then requires all the ids it found to be
        /// equal.
        /// </summary>
        private void ValidatePatient(IEnumerable<IdentifiableType> registryObjectList)
        {
            var patientIds = new List<string>();
            foreach (var entry in registryObjectList)
            {
                if (entry is ExtrinsicObjectType || entry is RegistryPackageType)
                {
                    string message;
                    ExternalIdentifierType[] identifiers;
                    if (entry is ExtrinsicObjectType)
                    {
                        message = "ExtrinsicObject (DocumentEntry) does not contain Patient Id.";
                        identifiers = (entry as ExtrinsicObjectType).ExternalIdentifier;
                    }
                    else
                    {
                        message = "RegistryPackage (SubmissionSet or Folder) does not contain Patient Id.";
                        identifiers = (entry as RegistryPackageType).ExternalIdentifier;
                    }

                    // An entry with no ExternalIdentifier array yields null here and counts as
                    // missing.
                    var id = GetPatientId(identifiers);
                    if (id.IsNullOrEmpty())
                    {
                        this.AddErrorToContainer("XDSRegistryMetadataError", message);
                    }
                    else
                    {
                        patientIds.Add(id);
                    }
                }
            }

            // Comparing each id with the first finds any mismatch. Example: P1, P1, P2 records one
            // XDSPatientIdDoesNotMatch, while an empty list or a single id records nothing.
            // Entries without a patient id are left out of this comparison.
            if (patientIds.Any(t => t != patientIds[0]))
            {
                this.AddErrorToContainer("XDSPatientIdDoesNotMatch", "Patient Id is required to match between SubmissionSet, DocumentEntries, and Folders.");
            }
        }

        /// <summary>
        /// Requires each registry package to carry a unique id, and no value may repeat among them.
        /// </summary>
        private void ValidateUniqueId(IEnumerable<RegistryPackageType> registryPackageTypes)
        {
            var uniqueIds = new List<string>();
            foreach (var folder in registryPackageTypes)
            {
                var uniqueId = GetUniqueId(folder.ExternalIdentifier);
                if (uniqueId.IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSRegistryMetadataError", "RegistryPackage (SubmissionSet or Folder) requires a UniqueId.");
                }
                else
                {
                    uniqueIds.Add(uniqueId);
                }
            }

            // Grouping equal values finds repeats, and only one error is recorded however many
            // values repeat. Example: A, B, A records it once, and so does A, A, B, B.
            if (uniqueIds.GroupBy(i => i).Where(g => g.Count() > 1).Select(e => e).Any())
            {
                this.AddErrorToContainer("XDSRegistryDuplicateUniqueIdInMessage", "A UniqueId value was found to be used more than once within the SubmissionSet.");
            }
        }

        /// <summary>
        /// Records one error per missing item for each document entry. A single entry can add up to
        /// four containers, plus any from the on-demand checks.
        /// </summary>
        private void ValidateDocument(IEnumerable<ExtrinsicObjectType> documentObjectList)
        {
            foreach (var documentObject in documentObjectList)
            {
                if (documentObject.id.IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSRegistryMetadataError", "ExtrinsicObject (DocumentEntry) does not contains the document UUID.");
                }

                if (documentObject.mimeType.IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSRegistryMetadataError", "ExtrinsicObject (DocumentEntry) does not contains document MIMETYPE.");
                }

                // A repositoryUniqueId slot that carries a value is required.
                if (!RepositoryExists(documentObject.Slot))
                {
                    this.AddErrorToContainer("XDSRegistryMetadataError", "ExtrinsicObject (DocumentEntry) does not contains a Repository OID.");
                }

                if (GetUniqueId(documentObject.ExternalIdentifier).IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSRegistryMetadataError", "ExtrinsicObject (DocumentEntry) does not contains a UniqueId.");
                }

                // Only entries for which IsOnDemandDocumentEntry holds get the further slot
                // checks.
                if (IsOnDemandDocumentEntry(documentObject.objectType))
                {
                    this.ValidateOnDemandMetadatas(documentObject);
                }
            }
        }

        /// <summary>
        /// Forbids creationTime, hash and size slots that carry values. A slot that is present but
        /// has no values does not count, following SlotExists.
        /// </summary>
        private void ValidateOnDemandMetadatas(ExtrinsicObjectType documentObject)
        {
            if (SlotExists(documentObject.Slot, "creationTime"))
            {
                this.AddErrorToContainer("XDSRegistryMetadataError", "ExtrinsicObject (OnDemand DocumentEntry) should not contains creation time.");
            }

            if (SlotExists(documentObject.Slot, "hash"))
            {
                this.AddErrorToContainer("XDSRegistryMetadataError", "ExtrinsicObject (OnDemand DocumentEntry) should not contains hash value.");
            }

            if (SlotExists(documentObject.Slot, "size"))
            {
                this.AddErrorToContainer("XDSRegistryMetadataError", "ExtrinsicObject (OnDemand DocumentEntry) should not contains size value.");
            }
        }

        /// <summary>
        /// Duplicate classification ids are found by grouping; one error is recorded however many
        /// ids repeat.
        /// </summary>
        private void ValidateClassifications(IEnumerable<ClassificationType> classificationTypes)
        {
            if (classificationTypes.Select(c => c.id).GroupBy(i => i).Where(g => g.Count() > 1).Select(e => e).Any())
            {
                this.AddErrorToContainer("XDSRegistryMetadataError", "RegistryObjectList (SubmissionSet) has duplicate UUIDs.");
            }
        }

        /// <summary>
        /// Takes the first classification whose classificationNode equals the fixed value here. Its
        /// classifiedObject must name one of the registry packages. A missing classification, an
        /// empty classifiedObject, or no package with that id each records the same error. Only the
        /// first matching classification is examined.
        /// </summary>
        private void ValidateSubmissionSet(IEnumerable<ClassificationType> classificationTypes, IEnumerable<RegistryPackageType> registryPackageTypes)
        {
            var submissionUuid = classificationTypes.FirstOrDefault(c => c.classificationNode == "urn:uuid:a54d6aa5-d40d-43f9-88c5-b4633d873bdd");
            // A null package id in the Any call would throw inside Equals.
            if (submissionUuid == null || !registryPackageTypes.Any(s => s.id.Equals(submissionUuid.classifiedObject) && !submissionUuid.classifiedObject.IsNullOrEmpty()))
            {
                this.AddErrorToContainer("XDSRegistryMetadataError", "RegistryPackage (SubmissionSet) is not labeled as SubmissionSet.");
            }
        }

        private void ValidateFolder(IEnumerable<ClassificationType> classificationTypes, List<RegistryPackageType> registryPackageTypes)
        {
            // Classifications with this node are optional; when there are none, the method returns
            // without error.
            var folders = classificationTypes.Where(c => c.classificationNode == "urn:uuid:d9d542f3-6cc4-48b6-8870-ea235fbc94c2").ToList();
            if (!folders.Any())
            {
                return;
            }

            // Each classification with this node must point at a registry package id, and one
            // error is recorded per classification that does not. Example: two such
            // classifications, one naming an existing package and one naming none, record one
            // error.
            foreach (var folderUuid in folders)
            {
                if (
                    !registryPackageTypes.Any(
                        s => !folderUuid.classifiedObject.IsNullOrEmpty() && s.id.Equals(folderUuid.classifiedObject)))
                {
                    this.AddErrorToContainer("XDSRegistryMetadataError", "RegistryPackage (Folder) is not labeled as Folder.");
                }
            }
        }

        /// <summary>
        /// Delegates to SlotExists for the repositoryUniqueId slot.
        /// </summary>
        private static bool RepositoryExists(IEnumerable<SlotType1> slots)
        {
            var repositoryUniqueIdSlotExists = SlotExists(slots, "repositoryUniqueId");

            return repositoryUniqueIdSlotExists;
        }

        /// <summary>
        /// Looks only at the first slot with the given name. It counts as present only when its
        /// ValueList and Value array exist and the values are not empty per the IsNullOrEmpty
        /// extension. A null slot array gets an empty list from GetSlots, so the result is false.
        /// </summary>
        private static bool SlotExists(IEnumerable<SlotType1> slots, string name)
        {
            var exists = false;
            var slot = GetSlots(slots, name).FirstOrDefault();
            if (slot != null)
            {
                if (slot.ValueList != null && slot.ValueList.Value != null)
                {
                    exists = !slot.ValueList.Value.Select(v => v).IsNullOrEmpty();
                }
            }

            return exists;
        }

        /// <summary>
        /// Shared way to record a validation problem: the message is logged, then a new container
        /// with the error code is added to the current operation context. OperationContext.Current
        /// must be set.
        /// </summary>
        private void AddErrorToContainer(string errorCode, string error)
        {
            this.logger.Error(error);
            OperationContext.Current.Extensions.Add(new RequestValidationProblemContainer(errorCode, error));
        }

        /// <summary>
        /// Returns the value of the first identifier found under these three schemes, tried in the
        /// order listed.
        /// </summary>
        private static string GetPatientId(IEnumerable<ExternalIdentifierType> identifiers)
        {
            var patientId = GetIdentifierValue(
                                            identifiers,
                                            "urn:uuid:58a6f841-87b3-4a3e-92fd-a8ffeff98427",
                                            "urn:uuid:6b5aea1a-874d-4603-a4bc-96a0a7b38446",
                                            "urn:uuid:f64ffdf0-4b97-4e06-b79f-a52b38ec2f8a");

            return patientId;
        }

        /// <summary>
        /// Same lookup as GetPatientId, with a different set of three schemes.
        /// </summary>
        private static string GetUniqueId(IEnumerable<ExternalIdentifierType> identifiers)
        {
            var patientId = GetIdentifierValue(
                                            identifiers,
                                            "urn:uuid:2e82c1f6-a085-4c72-9da3-8640a32e42ab",
                                            "urn:uuid:75df8f67-9973-4fbe-a900-df66cefecc5a",
                                            "urn:uuid:96fdda7c-d067-4183-912e-bf5ee74998a8");

            return patientId;
        }

        /// <summary>
        /// Schemes are tried in argument order, and within a scheme the first identifier in array
        /// order wins. Example: identifiers under the second and third schemes but not the first
        /// give the second scheme's value. A null array, or no matching scheme, gives null.
        /// </summary>
        private static string GetIdentifierValue(IEnumerable<ExternalIdentifierType> identifiers, params string[] identificationSchemes)
        {
            string value = null;
            if (identifiers != null)
            {
                value = identificationSchemes
                                            .Select(identificationScheme => identifiers.Where(e => e.identificationScheme == identificationScheme))
                                            .Where(p => p.Any()).Select(p => p.First().value).FirstOrDefault();
            }

            return value;
        }

        /// <summary>
        /// Each missing structural part throws a FaultException before any query parameter is
        /// examined. Only after all four checks pass are the parameters checked, and their problems
        /// are recorded rather than thrown.
        /// </summary>
        private void ValidateStoredQueryTransaction(DocumentRegistry_RegistryStoredQueryRequest input)
        {
            if (input == null)
            {
                throw new FaultException("Input parameter is missing.");
            }

            var adhocQueryRequest = input.AdhocQueryRequest;
            if (adhocQueryRequest == null)
            {
                throw new FaultException("A AdhocQueryRequest object is required to create business objects.");
            }

            if (adhocQueryRequest.AdhocQuery == null)
            {
                throw new FaultException("There was no AdhocQuery object with this request.");
            }

            if (adhocQueryRequest.ResponseOption == null)
            {
                throw new FaultException("There was no ResponseOption object with this request.");
            }

            this.ValidateQuery(adhocQueryRequest.AdhocQuery);
        }

        /// <summary>
        /// Routes the query by its id to a check of that query's required parameters. An id not
        /// listed records XDSUnknownStoredQuery, and the call continues. Two of the ids share
        /// ValidateGetDocumentsQuery.
        /// </summary>
        private void ValidateQuery(AdhocQueryType query)
        {
            switch (query.id)
            {
                case "urn:uuid:14d4debf-8f97-4251-9a74-a90016b0af0d":
                    this.ValidateFindDocumentsQuery(query);
                    break;
                case "urn:uuid:5c4f972b-d56b-40ac-a5fc-c8ca9b40b9d4":
                case "urn:uuid:bab9529a-4a10-40b3-a01f-f68a615d247a":
                    this.ValidateGetDocumentsQuery(query);
                    break;
                case "urn:uuid:d90e5407-b356-4d91-a89f-873917b4b0e6":
                    this.ValidateGetRelatedDocumentsQuery(query);
                    break;
                case "urn:uuid:a7ae438b-4bc2-4642-93e9-be891f7bb155":
                    this.ValidateGetAssociationsQuery(query);
                    break;
                case "urn:uuid:f26abbcb-ac74-4422-8a30-edb644bbc1a9":
                    this.ValidateFindSubmissionSetsQuery(query);
                    break;
                case "urn:uuid:51224314-5390-4169-9b91-b1980040715a":
                    this.ValidateGetSubmissionSetsQuery(query);
                    break;
                case "urn:uuid:10b545ea-725c-446d-9b95-8aeb444eddf3":
                    this.ValidateGetAllQuery(query);
                    break;
                case "urn:uuid:10cae35a-c7f9-4cf5-b61e-fc3278ffb578":
                    this.ValidateGetFoldersForDocumentQuery(query);
                    break;
                case "urn:uuid:b909a503-523d-4517-8acf-8e5834dfc4c7":
                    this.ValidateGetFolderAndContentsQuery(query);
                    break;
                case "urn:uuid:5737b14c-8a1a-4539-b659-e03a34a5e1e4":
                    this.ValidateGetFoldersQuery(query);
                    break;
                case "urn:uuid:958f3006-baad-4929-a4de-ff1114824431":
                    this.ValidateFindFoldersQuery(query);
                    break;
                case "urn:uuid:e8e3cb2c-e39c-46b9-99e4-c12f57260b83":
                    this.ValidateGetSubmissionSetAndContentsQuery(query);
                    break;
                default:
                    this.AddErrorToContainer("XDSUnknownStoredQuery", "The query id '{0}' provided in the request is not recognized.".FormatStr(query.id));
                    break;
            }
        }

        /// <summary>
        /// Pattern shared by the query checks below. A query with no Slot array records the
        /// missing-parameter error at once. Otherwise the parameters are read through
        /// AdhocQueryRequestHelper, checked for presence and empty values, and the method returns.
        /// Here the document entry patient id and status are both required; status may hold several
        /// values as long as none is empty.
        /// </summary>
        private void ValidateFindDocumentsQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var patientIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.PatientId, false);
                var status = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.Status, false);

                if (patientIds.IsNullOrEmpty() || status.IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Parameter {0} and {1} are required.".FormatStr("$XDSDocumentEntryPatientId", "$XDSDocumentEntryStatus"));
                }

                // Catches values that are present but empty, such as a status list holding one
                // empty string, which the presence test above lets through.
                if (!status.IsNullOrEmpty() && status.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSDocumentEntryStatus"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                    "Parameter {0} and {1} are required.".FormatStr("$XDSDocumentEntryPatientId", "$XDSDocumentEntryStatus"));
        }

        /// <summary>
        /// Same as the document query, but with submission set parameter names and the patient id
        /// limited to one value.
        /// </summary>
        private void ValidateFindSubmissionSetsQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var patientIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsSubmissionSetParameterName.PatientId, false);
                var status = AdhocQueryRequestHelper.GetParameterValues(query, XdsSubmissionSetParameterName.Status, false);

                if (patientIds.IsNullOrEmpty() || status.IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Parameter {0} and {1} are required.".FormatStr("$XDSSubmissionSetPatientId", "$XDSSubmissionSetStatus"));
                }

                // Example: two patient ids record XDSStoredQueryParamNumber, in addition to any
                // missing-parameter error.
                this.ValidateForSingleValue(patientIds, "$XDSSubmissionSetPatientId");

                if (!status.IsNullOrEmpty() && status.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSSubmissionSetStatus"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                    "Parameter {0} and {1} are required.".FormatStr("$XDSSubmissionSetPatientId", "$XDSSubmissionSetStatus"));
        }

        /// <summary>
        /// Requires a patient id and three status lists, for document entries, folders and
        /// submission sets. Each status list is checked separately for empty values.
        /// </summary>
        private void ValidateGetAllQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var patientIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsGenericParameterName.PatientId, false);
                var statusDocEntry = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.Status, false);
                var statusFolder = AdhocQueryRequestHelper.GetParameterValues(query, XdsFolderParameterName.Status, false);
                var statusSubmisionSet = AdhocQueryRequestHelper.GetParameterValues(query, XdsSubmissionSetParameterName.Status, false);

                if (patientIds.IsNullOrEmpty() || statusDocEntry.IsNullOrEmpty() || statusFolder.IsNullOrEmpty() || statusSubmisionSet.IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Parameter {0}, {1}, {2}, and {3} are required.".FormatStr("$patientId", "$XDSDocumentEntryStatus", "$XDSSubmissionSetStatus", "$XDSFolderStatus"));
                }

                this.ValidateForSingleValue(patientIds, "$patientId");

                if (!statusDocEntry.IsNullOrEmpty() && statusDocEntry.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSDocumentEntryStatus"));
                }

                if (!statusSubmisionSet.IsNullOrEmpty() && statusSubmisionSet.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSSubmissionSetStatus"));
                }

                if (!statusFolder.IsNullOrEmpty() && statusFolder.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSFolderStatus"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                    "Parameter {0}, {1}, {2}, and {3} are required.".FormatStr("$patientId", "$XDSDocumentEntryStatus", "$XDSSubmissionSetStatus", "$XDSFolderStatus"));
        }

        /// <summary>
        /// Requires a uuid parameter that has at least one value, none of them empty.
        /// </summary>
        private void ValidateGetSubmissionSetsQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var uuids = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.Uuid, false);
                if (uuids.IsNullOrEmpty() || uuids.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Parameter {0} is required.".FormatStr("$uuid"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                "Parameter {0} is required.".FormatStr("$uuid"));
        }

        /// <summary>
        /// Exactly one of the two identifier parameters must be supplied; both or neither records
        /// an error. A supplied list may hold several values, but none may be empty.
        /// </summary>
        private void ValidateGetDocumentsQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var documentUuids = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.DocumentUuid, false);
                var documentUniqueIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.DocumentUniqueId, false);

                if (EitherOrMissingOrBothExist(documentUuids, documentUniqueIds))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Either parameter {0} or {1} is required.".FormatStr("$XDSDocumentEntryEntryUUID", "$XDSDocumentEntryUniqueId"));
                }

                if (!documentUuids.IsNullOrEmpty() && documentUuids.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSDocumentEntryEntryUUID"));
                }

                if (!documentUniqueIds.IsNullOrEmpty() && documentUniqueIds.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSDocumentEntryUniqueId"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                    "Either parameter {0} or {1} is required.".FormatStr("$XDSDocumentEntryEntryUUID", "$XDSDocumentEntryUniqueId"));
        }

        /// <summary>
        /// Requires association types, plus exactly one of the two document identifiers, each
        /// limited to one value. With no Slot array, only the association-types error is recorded.
        /// </summary>
        private void ValidateGetRelatedDocumentsQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var documentUuids = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.DocumentUuid, false);
                var documentUniqueIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.DocumentUniqueId, false);
                var associationTypes = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.AssociationType, false);

                if (associationTypes.IsNullOrEmpty() || associationTypes.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$AssociationTypes"));
                }

                if (EitherOrMissingOrBothExist(documentUuids, documentUniqueIds))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Either parameter {0} or {1} is required.".FormatStr("$XDSDocumentEntryEntryUUID", "$XDSDocumentEntryUniqueId"));
                }

                this.ValidateForSingleValue(documentUuids, "$XDSDocumentEntryEntryUUID");
                this.ValidateForSingleValue(documentUniqueIds, "$XDSDocumentEntryUniqueId");

                // Only the first value is tested here. A list with more than one value has already
                // been flagged by ValidateForSingleValue.
                if (!documentUuids.IsNullOrEmpty() && documentUuids[0].IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSDocumentEntryEntryUUID"));
                }

                if (!documentUniqueIds.IsNullOrEmpty() && documentUniqueIds[0].IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSDocumentEntryUniqueId"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$AssociationTypes"));
        }

        /// <summary>
        /// Same uuid rule as ValidateGetSubmissionSetsQuery.
        /// </summary>
        private void ValidateGetAssociationsQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var uuids = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.Uuid, false);
                if (uuids.IsNullOrEmpty() || uuids.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Parameter {0} is required.".FormatStr("$uuid"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                "Parameter {0} is required.".FormatStr("$uuid"));
        }

        /// <summary>
        /// Exactly one of the two document identifiers is required, holding a single non-empty
        /// value.
        /// </summary>
        private void ValidateGetFoldersForDocumentQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var documentUuids = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.DocumentUuid, false);
                var documentUniqueIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsDocumentEntryParameterName.DocumentUniqueId, false);

                if (EitherOrMissingOrBothExist(documentUuids, documentUniqueIds))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Either parameter {0} or {1} is required.".FormatStr("$XDSDocumentEntryEntryUUID", "$XDSDocumentEntryUniqueId"));
                }

                this.ValidateForSingleValue(documentUuids, "$XDSDocumentEntryEntryUUID");
                this.ValidateForSingleValue(documentUniqueIds, "$XDSDocumentEntryUniqueId");

                if (!documentUuids.IsNullOrEmpty() && documentUuids[0].IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSDocumentEntryEntryUUID"));
                }

                if (!documentUniqueIds.IsNullOrEmpty() && documentUniqueIds[0].IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSDocumentEntryUniqueId"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                    "Either parameter {0} or {1} is required.".FormatStr("$XDSDocumentEntryEntryUUID", "$XDSDocumentEntryUniqueId"));
        }

        /// <summary>
        /// Folder version of the either-or rule, with each identifier limited to one value.
        /// </summary>
        private void ValidateGetFolderAndContentsQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var uuids = AdhocQueryRequestHelper.GetParameterValues(query, XdsFolderParameterName.Uuid, false);
                var uniqueIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsFolderParameterName.UniqueId, false);

                if (EitherOrMissingOrBothExist(uuids, uniqueIds))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Either parameter {0} or {1} is required.".FormatStr("$XDSFolderEntryUUID", "$XDSFolderUniqueId"));
                }

                this.ValidateForSingleValue(uuids, "$XDSFolderEntryUUID");
                this.ValidateForSingleValue(uniqueIds, "$XDSFolderUniqueId");

                if (!uuids.IsNullOrEmpty() && uuids[0].IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSFolderEntryUUID"));
                }

                if (!uniqueIds.IsNullOrEmpty() && uniqueIds[0].IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSFolderUniqueId"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                    "Either parameter {0} or {1} is required.".FormatStr("$XDSFolderEntryUUID", "$XDSFolderUniqueId"));
        }

        /// <summary>
        /// Either-or rule for folder identifiers. Unlike ValidateGetFolderAndContentsQuery, several
        /// values are allowed as long as none is empty.
        /// </summary>
        private void ValidateGetFoldersQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var uuids = AdhocQueryRequestHelper.GetParameterValues(query, XdsFolderParameterName.Uuid, false);
                var uniqueIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsFolderParameterName.UniqueId, false);

                if (EitherOrMissingOrBothExist(uuids, uniqueIds))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Either parameter {0} or {1} is required.".FormatStr("$XDSFolderEntryUUID", "$XDSFolderUniqueId"));
                }

                if (!uuids.IsNullOrEmpty() && uuids.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSFolderEntryUUID"));
                }

                if (!uniqueIds.IsNullOrEmpty() && uniqueIds.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSFolderUniqueId"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                    "Either parameter {0} or {1} is required.".FormatStr("$XDSFolderEntryUUID", "$XDSFolderUniqueId"));
        }

        /// <summary>
        /// Requires a folder patient id with a single non-empty value, and a status list without
        /// empty values.
        /// </summary>
        private void ValidateFindFoldersQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var patientIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsFolderParameterName.PatientId, false);
                var status = AdhocQueryRequestHelper.GetParameterValues(query, XdsFolderParameterName.Status, false);

                if (patientIds.IsNullOrEmpty() || status.IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Parameters {0} and {1} are required.".FormatStr("$XDSFolderPatientId", "$XDSFolderStatus"));
                }

                this.ValidateForSingleValue(patientIds, "$XDSFolderPatientId");

                if (!patientIds.IsNullOrEmpty() && patientIds[0].IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSFolderPatientId"));
                }

                if (!status.IsNullOrEmpty() && status.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSFolderStatus"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                    "Parameters {0} and {1} are required.".FormatStr("$XDSFolderPatientId", "$XDSFolderStatus"));
        }

        /// <summary>
        /// Either-or rule for submission set identifiers, each limited to one value. The unique id
        /// list is checked for any empty value, but the uuid list only in its first entry.
        /// </summary>
        private void ValidateGetSubmissionSetAndContentsQuery(AdhocQueryType query)
        {
            if (query.Slot != null)
            {
                var uuids = AdhocQueryRequestHelper.GetParameterValues(query, XdsSubmissionSetParameterName.Uuid, false);
                var uniqueIds = AdhocQueryRequestHelper.GetParameterValues(query, XdsSubmissionSetParameterName.UniqueId, false);

                if (EitherOrMissingOrBothExist(uuids, uniqueIds))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam",
                        "Either parameters {0} or {1} are required.".FormatStr("$XDSSubmissionSetEntryUUID", "$XDSSubmissionSetUniqueId"));
                }

                this.ValidateForSingleValue(uuids, "$XDSSubmissionSetEntryUUID");
                this.ValidateForSingleValue(uniqueIds, "$XDSSubmissionSetUniqueId");

                if (!uuids.IsNullOrEmpty() && uuids[0].IsNullOrEmpty())
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSSubmissionSetEntryUUID"));
                }

                if (!uniqueIds.IsNullOrEmpty() && uniqueIds.Any(string.IsNullOrEmpty))
                {
                    this.AddErrorToContainer("XDSStoredQueryMissingParam", "Parameter {0} is required.".FormatStr("$XDSSubmissionSetUniqueId"));
                }

                return;
            }

            this.AddErrorToContainer("XDSStoredQueryMissingParam",
                    "Either parameters {0} or {1} are required.".FormatStr("$XDSSubmissionSetEntryUUID", "$XDSSubmissionSetUniqueId"));
        }

        /// <summary>
        /// True when both lists are null or empty, or when both have values, which is the case the
        /// callers reject. Example: uuids holding one value with unique ids null gives false; both
        /// holding values gives true.
        /// </summary>
        private static bool EitherOrMissingOrBothExist(List<string> first, List<string> second)
        {
            return (first.IsNullOrEmpty() && second.IsNullOrEmpty()) || (!first.IsNullOrEmpty() && !second.IsNullOrEmpty());
        }

        /// <summary>
        /// Matches slot names exactly and case-sensitively. A null slot array gives an empty list
        /// rather than null.
        /// </summary>
        private static List<SlotType1> GetSlots(IEnumerable<SlotType1> slots, string name)
        {
            return slots == null ? new List<SlotType1>() : slots.Where(e => e.name == name).ToList();
        }

        /// <summary>
        /// Exact ordinal comparison, so a null objectType, or one that differs only in letter case,
        /// is not treated as a match.
        /// </summary>
        private static bool IsOnDemandDocumentEntry(string objectTypeValue)
        {
            return objectTypeValue == "urn:uuid:34268e47-fdf5-41a6-ba33-82133c465248";
        }

        /// <summary>
        /// Records XDSStoredQueryParamNumber when a parameter has more than one value. Null or
        /// empty lists pass, leaving absence to each caller's own checks.
        /// </summary>
        private void ValidateForSingleValue(List<string> slotValues, string name)
        {
            if (!slotValues.IsNullOrEmpty() && slotValues.Count > 1)
            {
                this.AddErrorToContainer("XDSStoredQueryParamNumber", "Parameter '{0}' which only accepts a single value is coded with multiple values".FormatStr(name));
            }
        }
    }
}
