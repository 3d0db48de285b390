/*
 * Wraps one element of the messaging schema and exposes 25 identifier children (NCPDPID through
 * MutuallyDefined), each read and written as an an__35M value. Every member goes straight to the
 * underlying DOM through the Node base class and nothing is cached, so counts and values come from
 * the tree at the moment of each call. Every child name gets the same set of members: bounds
 * reported as 1..1, a live count, indexed reads, a cursor walk, and add, insert, replace and
 * remove. All four constructors end in SetCollectionParents, which points the 25 nested collection
 * objects back at this instance so their enumerators can read through it by index. AdjustPrefix
 * walks the same 25 names in a fixed order, and SetXsiType writes a type attribute naming this
 * type.
 */
using System.Collections;
using System.Xml;

using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.Surescripts106
{
   /// <summary>
   /// The opti onal provider id type.
   /// </summary>
   internal class OptionalProviderIDType : Node
   {
      #region Member Variables

      /// <summary>
      /// The my nc pdp i ds.
      /// </summary>
      internal NCPDPIDCollection MyNCPDPIDs = new NCPDPIDCollection();

      /// <summary>
      /// The my file i ds.
      /// </summary>
      internal FileIDCollection MyFileIDs = new FileIDCollection();

      /// <summary>
      /// The my state license numbers.
      /// </summary>
      internal StateLicenseNumberCollection MyStateLicenseNumbers = new StateLicenseNumberCollection();

      /// <summary>
      /// The my medicare numbers.
      /// </summary>
      internal MedicareNumberCollection MyMedicareNumbers = new MedicareNumberCollection();

      /// <summary>
      /// The my medicaid numbers.
      /// </summary>
      internal MedicaidNumberCollection MyMedicaidNumbers = new MedicaidNumberCollection();

      /// <summary>
      /// The my dentist license numbers.
      /// </summary>
      internal DentistLicenseNumberCollection MyDentistLicenseNumbers = new DentistLicenseNumberCollection();

      /// <summary>
      /// The my up ins.
      /// </summary>
      internal UPINCollection MyUPINs = new UPINCollection();

      /// <summary>
      /// The my facility i ds.
      /// </summary>
      internal FacilityIDCollection MyFacilityIDs = new FacilityIDCollection();

      /// <summary>
      /// The my ppo numbers.
      /// </summary>
      internal PPONumberCollection MyPPONumbers = new PPONumberCollection();

      /// <summary>
      /// The my payer i ds.
      /// </summary>
      internal PayerIDCollection MyPayerIDs = new PayerIDCollection();

      /// <summary>
      /// The my processor identification numbers.
      /// </summary>
      internal ProcessorIdentificationNumberCollection MyProcessorIdentificationNumbers = new ProcessorIdentificationNumberCollection();

      /// <summary>
      /// The my bin location numbers.
      /// </summary>
      internal BINLocationNumberCollection MyBINLocationNumbers = new BINLocationNumberCollection();

      /// <summary>
      /// The my commercials.
      /// </summary>
      internal CommercialCollection MyCommercials = new CommercialCollection();

      /// <summary>
      /// The my medical record identification number ehrs.
      /// </summary>
      internal MedicalRecordIdentificationNumberEHRCollection MyMedicalRecordIdentificationNumberEHRs = new MedicalRecordIdentificationNumberEHRCollection();

      /// <summary>
      /// The my patient account numbers.
      /// </summary>
      internal PatientAccountNumberCollection MyPatientAccountNumbers = new PatientAccountNumberCollection();

      /// <summary>
      /// Enumerable view over DEANumber children. It holds no values of its own and reads
      /// everything through its parent link, which is empty until SetCollectionParents fills it in;
      /// every constructor does that as its last step.
      /// </summary>
      internal DEANumberCollection MyDEANumbers = new DEANumberCollection();
      /// <summary>
      /// Enumerable view over HIN children, built the same way: the object exists as soon as the
      /// instance does, but its enumerators can only read once SetCollectionParents has set the
      /// parent.
      /// </summary>
      internal HINCollection MyHINs = new HINCollection();
      /// <summary>
      /// Enumerable view over IndividualPolicyNumber children. Like the other 24 collection fields,
      /// it is created by its initializer with no parent and is linked to this instance only in the
      /// constructor.
      /// </summary>
      internal IndividualPolicyNumberCollection MyIndividualPolicyNumbers = new IndividualPolicyNumberCollection();

      /// <summary>
      /// The my secondary coverages.
      /// </summary>
      internal SecondaryCoverageCollection MySecondaryCoverages = new SecondaryCoverageCollection();

      /// <summary>
      /// The my nai c codes.
      /// </summary>
      internal NAICCodeCollection MyNAICCodes = new NAICCodeCollection();

      /// <summary>
      /// The my promotion numbers.
      /// </summary>
      internal PromotionNumberCollection MyPromotionNumbers = new PromotionNumberCollection();

      /// <summary>
      /// The my social securitys.
      /// </summary>
      internal SocialSecurityCollection MySocialSecuritys = new SocialSecurityCollection();

      /// <summary>
      /// The my n pi s.
      /// </summary>
      internal NPICollection MyNPIs = new NPICollection();

      /// <summary>
      /// The my prior authorizations.
      /// </summary>
      internal PriorAuthorizationCollection MyPriorAuthorizations = new PriorAuthorizationCollection();

      /// <summary>
      /// The my mutually defineds.
      /// </summary>
      internal MutuallyDefinedCollection MyMutuallyDefineds = new MutuallyDefinedCollection();

      #endregion

      #region Constructors and Destructors

      /// <summary>
      /// Initializes a new instance of the <see cref="OptionalProviderIDType"/> class.
      /// </summary>
      /// <param name="doc">
      /// The doc.
      /// </param>
      internal OptionalProviderIDType(XmlDocument doc)
         : base(doc)
      {
         // Every constructor must end with this call. The field initializers create the 25
         // collections with no parent, and each enumerator reads counts and values through that
         // parent, so without this call MoveNext would dereference a null parent and throw
         // NullReferenceException.
         SetCollectionParents();
      }

      /// <summary>
      /// Initializes a new instance of the <see cref="OptionalProviderIDType"/> class.
      /// </summary>
      /// <param name="node">
      /// The node.
      /// </param>
      internal OptionalProviderIDType(XmlNode node)
         : base(node)
      {
         // Wrapping an existing XmlNode still needs the links. The collections then enumerate
         // whatever matching children that node already has, because their enumerators ask this
         // wrapper, and through it the DOM, on every step.
         SetCollectionParents();
      }

      /// <summary>
      /// Initializes a new instance of the <see cref="OptionalProviderIDType"/> class.
      /// </summary>
      /// <param name="node">
      /// The node.
      /// </param>
      internal OptionalProviderIDType(Node node)
         : base(node)
      {
         // Building from another Node still gives this object its own 25 collection instances.
         // They are pointed at this wrapper, not at the source object, so enumerators made from
         // them read through this instance.
         SetCollectionParents();
      }

      /// <summary>
      /// Initializes a new instance of the <see cref="OptionalProviderIDType"/> class.
      /// </summary>
      /// <param name="doc">
      /// The doc.
      /// </param>
      /// <param name="namespaceURI">
      /// The namespace u ri.
      /// </param>
      /// <param name="prefix">
      /// The prefix.
      /// </param>
      /// <param name="name">
      /// The name.
      /// </param>
      internal OptionalProviderIDType(Document doc, string namespaceURI, string prefix, string name)
         : base(doc, namespaceURI, prefix, name)
      {
         // The base constructor receives the namespace, prefix and name first, and only then are
         // the collections linked. Any collection used before this line runs would still have a
         // null parent.
         SetCollectionParents();
      }

      #endregion

      #region Public Methods and Operators

      /// <summary>
      /// The adjust prefix.
      /// </summary>
      internal override void AdjustPrefix()
      {
         {
            // NCPDPID children come first. The cursor starts from GetDomFirstChild and then moves
            // with GetDomNextChild from the node just handled. The walk ends when either call
            // returns null, so a node with no NCPDPID child skips the body.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", curNode))
            {
               // The second argument is true for every child in all 25 loops, so no identifier
               // name is handled differently here. The cursor then advances from this same node
               // object, so the walk relies on that node still being in place after the call.
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // FileID children are handled only after every NCPDPID child, because the loops run
            // one after another and each starts its own fresh cursor.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // StateLicenseNumber walk. The element name string must match the one used by the
            // StateLicenseNumber accessors below, or this loop would touch different nodes from
            // the ones those methods read and write.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "StateLicenseNumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "StateLicenseNumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // MedicareNumber walk, the same first/next cursor shape. Each block is wrapped in its
            // own braces, so every loop declares its own curNode.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "MedicareNumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "MedicareNumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // MedicaidNumber walk. The namespace argument is the same messaging URI used across
            // the class; a child with the right local name in another namespace is not passed to
            // these lookups.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "MedicaidNumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "MedicaidNumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // DentistLicenseNumber walk. Any number of matching children are visited, not just the
            // single one that the reported bound allows.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "DentistLicenseNumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "DentistLicenseNumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // UPIN walk, fifth from the middle of the fixed order. Reordering these blocks changes
            // the sequence of InternalAdjustPrefix calls across names, but not which nodes are
            // visited.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "UPIN");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "UPIN", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // FacilityID walk. The loop body has no state of its own to carry, so an empty child
            // list costs only the initial GetDomFirstChild call.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "FacilityID");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "FacilityID", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // PPONumber walk, again a fresh cursor that is independent of the blocks before it.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "PPONumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "PPONumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // PayerID walk. Its name string is shared with the PayerID accessors further down.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "PayerID");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "PayerID", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // ProcessorIdentificationNumber walk. The condition tests curNode for null before each
            // pass, so a null from GetDomFirstChild ends the loop before InternalAdjustPrefix is
            // ever called.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // BINLocationNumber walk, with the same flag and the same stop condition as the loops
            // before it.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "BINLocationNumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "BINLocationNumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // Commercial walk. Every matching child in the messaging namespace is visited in
            // document order, as returned by the first/next calls.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "Commercial");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "Commercial", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // MedicalRecordIdentificationNumberEHR walk. The long local name must be spelled
            // exactly as in the accessors, since lookup is by this string.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // PatientAccountNumber walk, fifteenth of the 25 names.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "PatientAccountNumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "PatientAccountNumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // DEANumber walk. DEANumber, HIN and IndividualPolicyNumber follow the same loop shape
            // as the names that carry doc comments.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "DEANumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "DEANumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // HIN walk, same cursor steps, same true flag.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "HIN");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "HIN", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // IndividualPolicyNumber walk; like the others it starts from the first matching
            // child, not from where the previous block stopped.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "IndividualPolicyNumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "IndividualPolicyNumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // SecondaryCoverage walk. Its values are handled as an__35M elsewhere in this class,
            // but this loop works only on nodes and never reads their text.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "SecondaryCoverage");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "SecondaryCoverage", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // NAICCode walk, following the fixed order of the field declarations.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "NAICCode");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "NAICCode", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // PromotionNumber walk.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "PromotionNumber");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "PromotionNumber", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // SocialSecurity walk. The node is passed on unchanged; no text or value is read here.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "SocialSecurity");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "SocialSecurity", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // NPI walk, third from last.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "NPI");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "NPI", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // PriorAuthorization walk, with the same null-terminated first/next cursor as all the
            // others.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "PriorAuthorization");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "PriorAuthorization", curNode))
            {
               InternalAdjustPrefix(curNode, true);
            }
         }

         {
            // MutuallyDefined is the last name handled. Adding a new identifier name to this class
            // needs a new block here, or its children would be skipped by AdjustPrefix.
            for (XmlNode curNode = GetDomFirstChild(NodeType.Element,
               "http://www.surescripts.com/messaging", "MutuallyDefined");
                 curNode != null;
                 curNode = GetDomNextChild(NodeType.Element,
                    "http://www.surescripts.com/messaging", "MutuallyDefined", curNode))
            {
               // Last InternalAdjustPrefix call of the method. After this loop every one of the 25
               // names has been walked exactly once.
               InternalAdjustPrefix(curNode, true);
            }
         }
      }

      /// <summary>
      /// The set xsi type.
      /// </summary>
      internal void SetXsiType()
      {
         // The cast assumes the wrapped DOM node is an element. If domNode were another kind of
         // node, the cast would throw InvalidCastException before any attribute is written.
         var el = (XmlElement)domNode;
         // Writes the attribute with local name "type" in the XML Schema instance namespace, with
         // this type's name as its value. XmlElement.SetAttribute changes the value of an existing
         // attribute with the same local name and namespace, so calling this twice leaves one
         // attribute, not two.
         el.SetAttribute("type", "http://www.w3.org/2001/XMLSchema-instance", "OptionalProviderIDType");
      }

      #endregion

      #region Methods

      /// <summary>
      /// The set collection parents.
      /// </summary>
      private void SetCollectionParents()
      {
         // Links the 25 collections in the same order as the field declarations. A new collection
         // field must also be linked here, or its enumerator would read through a null parent.
         MyNCPDPIDs.Parent = this;
         MyFileIDs.Parent = this;
         MyStateLicenseNumbers.Parent = this;
         MyMedicareNumbers.Parent = this;
         MyMedicaidNumbers.Parent = this;
         MyDentistLicenseNumbers.Parent = this;
         MyUPINs.Parent = this;
         MyFacilityIDs.Parent = this;
         MyPPONumbers.Parent = this;
         MyPayerIDs.Parent = this;
         MyProcessorIdentificationNumbers.Parent = this;
         MyBINLocationNumbers.Parent = this;
         MyCommercials.Parent = this;
         MyMedicalRecordIdentificationNumberEHRs.Parent = this;
         MyPatientAccountNumbers.Parent = this;
         // DEANumber, HIN and IndividualPolicyNumber are linked in the same pass as the documented
         // collections; they have no special handling.
         MyDEANumbers.Parent = this;
         MyHINs.Parent = this;
         MyIndividualPolicyNumbers.Parent = this;
         MySecondaryCoverages.Parent = this;
         MyNAICCodes.Parent = this;
         MyPromotionNumbers.Parent = this;
         MySocialSecuritys.Parent = this;
         MyNPIs.Parent = this;
         MyPriorAuthorizations.Parent = this;
         // Last link. After this line every collection can hand out working enumerators, which is
         // why each constructor calls this method at its end.
         MyMutuallyDefineds.Parent = this;
      }

      #endregion

      #region NCPDPID

      /// <summary>
      /// The lower bound reported for NCPDPID is the constant 1. It is not checked against the
      /// tree, so HasNCPDPID can still return false on a node that has no such child.
      /// </summary>
      internal static int NCPDPIDMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// The upper bound is also 1, but nothing in this class compares NCPDPIDCount with it.
      /// AddNCPDPID appends whatever the current count, so after two successful adds NCPDPIDCount
      /// reports 2 while this still returns 1.
      /// </summary>
      internal static int NCPDPIDMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Recounted from the DOM on every read, never stored. NCPDPIDEnumerator.MoveNext reads this
      /// property on every step, so a full walk over n children counts n + 1 times.
      /// </summary>
      internal int NCPDPIDCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID");
         }
      }

      /// <summary>
      /// Shorthand for GetNCPDPIDAt(0). It reads only the first NCPDPID child; any later ones are
      /// ignored by this property.
      /// </summary>
      internal an__35M NCPDPID
      {
         get
         {
            return GetNCPDPIDAt(0);
         }
      }

      /// <summary>
      /// Method form of NCPDPIDMinCount, returning the same constant; the two are separate literals
      /// and must be kept equal by hand.
      /// </summary>
      internal static int GetNCPDPIDMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Method form of NCPDPIDMaxCount, again a separate literal 1.
      /// </summary>
      internal static int GetNCPDPIDMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Issues the same DomChildCount query as the NCPDPIDCount property instead of delegating to
      /// it, so both read the tree directly.
      /// </summary>
      internal int GetNCPDPIDCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID");
      }

      /// <summary>
      /// The presence test goes to HasDomChild instead of comparing the count with zero.
      /// </summary>
      internal bool HasNCPDPID()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID");
      }

      /// <summary>
      /// Builds an empty an__35M with its parameterless constructor and does not touch the DOM. The
      /// value becomes part of the tree only when passed to AddNCPDPID, InsertNCPDPIDAt or
      /// ReplaceNCPDPIDAt.
      /// </summary>
      internal an__35M NewNCPDPID()
      {
         return new an__35M();
      }

      /// <summary>
      /// Two steps: GetDomChildAt picks the NCPDPID child at the given position, then
      /// GetDomNodeValue reads it and the result is wrapped in a new an__35M. Each call builds a
      /// fresh value object, so changing the returned value does not change the tree.
      /// </summary>
      internal an__35M GetNCPDPIDAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index)));
      }

      /// <summary>
      /// Starts a cursor walk by returning the first NCPDPID node itself. A null result ends the
      /// walk, as the loops in AdjustPrefix test.
      /// </summary>
      internal XmlNode GetStartingNCPDPIDCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID");
      }

      /// <summary>
      /// Steps from curNode to the next NCPDPID sibling. The caller keeps the returned node and
      /// passes it back on the next call, stopping on null.
      /// </summary>
      internal XmlNode GetAdvancedNCPDPIDCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", curNode);
      }

      /// <summary>
      /// Reads the value at a cursor node, for walks built from the two cursor methods above.
      /// </summary>
      internal an__35M GetNCPDPIDValueAtCursor(XmlNode curNode)
      {
         // A null cursor is what the advance method gives once the walk is past the last child.
         // Rejecting it here turns that into an XmlException with "Out of range" instead of a
         // NullReferenceException on InnerText.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // Uses the node's InnerText directly, while GetNCPDPIDAt reads through GetDomNodeValue.
         // The two read paths are separate, so a change to one does not reach the other.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Same as the NCPDPID property: index 0, the first child only.
      /// </summary>
      internal an__35M GetNCPDPID()
      {
         return GetNCPDPIDAt(0);
      }

      /// <summary>
      /// Removes the NCPDPID child at the given position among NCPDPID children. The index counts
      /// only NCPDPID siblings, matching GetNCPDPIDAt.
      /// </summary>
      internal void RemoveNCPDPIDAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index);
      }

      /// <summary>
      /// Removes only index 0. With the reported bound of 1 that is the whole field, but any extra
      /// copies that AddNCPDPID appended stay in place.
      /// </summary>
      internal void RemoveNCPDPID()
      {
         RemoveNCPDPIDAt(0);
      }

      /// <summary>
      /// Appends a new NCPDPID child holding the value's text and returns that node, so the caller
      /// can work on it further.
      /// </summary>
      internal XmlNode AddNCPDPID(an__35M newValue)
      {
         // A value that reports IsNull is skipped: the tree is left unchanged and null is
         // returned, so a null result tells the caller nothing was added.
         if (!newValue.IsNull())
         {
            // The element text is newValue.ToString(), so the text form of an__35M decides what is
            // written into the document.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Same IsNull guard as AddNCPDPID, but nothing is returned. A caller can tell a skipped
      /// insert from a done one only by comparing NCPDPIDCount before and after.
      /// </summary>
      internal void InsertNCPDPIDAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Unlike the Add and Insert methods, there is no IsNull check here: newValue.ToString() is
      /// written at the given index whatever the value holds.
      /// </summary>
      internal void ReplaceNCPDPIDAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NCPDPID", index, newValue.ToString());
      }

      #endregion

      #region FileID

      /// <summary>
      /// FileID reports a minimum of 1 as a constant; whether a FileID child exists is found only
      /// by HasFileID or FileIDCount.
      /// </summary>
      internal static int FileIDMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Upper bound 1 is reported, not enforced: AddFileID does not read it.
      /// </summary>
      internal static int FileIDMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count of FileID children. FileIDEnumerator compares against this on every MoveNext,
      /// so children added during a walk extend it.
      /// </summary>
      internal int FileIDCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FileID");
         }
      }

      /// <summary>
      /// First FileID only, through GetFileIDAt(0).
      /// </summary>
      internal an__35M FileID
      {
         get
         {
            return GetFileIDAt(0);
         }
      }

      /// <summary>
      /// Same literal as FileIDMinCount, in method form.
      /// </summary>
      internal static int GetFileIDMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Same literal as FileIDMaxCount, in method form.
      /// </summary>
      internal static int GetFileIDMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count query, the same one the FileIDCount property issues.
      /// </summary>
      internal int GetFileIDCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FileID");
      }

      /// <summary>
      /// Presence test through HasDomChild, without counting.
      /// </summary>
      internal bool HasFileID()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID");
      }

      /// <summary>
      /// Creates a detached an__35M; nothing is added to the tree until AddFileID, InsertFileIDAt
      /// or ReplaceFileIDAt receives it.
      /// </summary>
      internal an__35M NewFileID()
      {
         return new an__35M();
      }

      /// <summary>
      /// Looks up the FileID child at the index, reads it with GetDomNodeValue and wraps the result
      /// in a new an__35M. FileIDEnumerator.Current calls this with its own nIndex.
      /// </summary>
      internal an__35M GetFileIDAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index)));
      }

      /// <summary>
      /// Returns the first FileID node, or the null that ends a walk.
      /// </summary>
      internal XmlNode GetStartingFileIDCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID");
      }

      /// <summary>
      /// Next FileID sibling after curNode; passing back the node from the previous call is what
      /// moves the walk forward.
      /// </summary>
      internal XmlNode GetAdvancedFileIDCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", curNode);
      }

      /// <summary>
      /// Converts a cursor position into a value for callers that walk FileID nodes instead of
      /// using indexes.
      /// </summary>
      internal an__35M GetFileIDValueAtCursor(XmlNode curNode)
      {
         // A null cursor, from a finished walk or an empty list, is turned into an XmlException
         // with "Out of range" here.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // Reads InnerText straight from the node, a separate path from GetDomNodeValue used by
         // GetFileIDAt.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0, same as the FileID property.
      /// </summary>
      internal an__35M GetFileID()
      {
         return GetFileIDAt(0);
      }

      /// <summary>
      /// Removal by position among FileID children only; other identifier children are not counted
      /// in the index.
      /// </summary>
      internal void RemoveFileIDAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index);
      }

      /// <summary>
      /// Removes the first FileID child, the one the FileID property reads.
      /// </summary>
      internal void RemoveFileID()
      {
         RemoveFileIDAt(0);
      }

      /// <summary>
      /// Adds a FileID child at the end of the FileID children, or does nothing for a value that
      /// reports IsNull.
      /// </summary>
      internal XmlNode AddFileID(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // The returned node is the new element; the text written is the value's ToString()
            // form.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", newValue.ToString());
         }

         // Null here means the value was null-valued and the tree is unchanged.
         return null;
      }

      /// <summary>
      /// Positional insert guarded by the same IsNull test; a null-valued an__35M is silently
      /// ignored.
      /// </summary>
      internal void InsertFileIDAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index, newValue.ToString());
         }
      }

      /// <summary>
      /// No IsNull guard: the value's ToString() replaces the FileID at the index whatever it
      /// holds.
      /// </summary>
      internal void ReplaceFileIDAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FileID", index, newValue.ToString());
      }

      #endregion

      #region StateLicenseNumber

      /// <summary>
      /// Constant minimum of 1 for StateLicenseNumber, reported only; parsing a node with none does
      /// not fail here.
      /// </summary>
      internal static int StateLicenseNumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Constant maximum of 1; AddStateLicenseNumber does not compare the current count with it.
      /// </summary>
      internal static int StateLicenseNumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Recounted from the tree on every read. With two StateLicenseNumber children present it
      /// returns 2 even though the reported maximum is 1.
      /// </summary>
      internal int StateLicenseNumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber");
         }
      }

      /// <summary>
      /// Reads the first StateLicenseNumber child through GetStateLicenseNumberAt(0).
      /// </summary>
      internal an__35M StateLicenseNumber
      {
         get
         {
            return GetStateLicenseNumberAt(0);
         }
      }

      /// <summary>
      /// Method twin of StateLicenseNumberMinCount.
      /// </summary>
      internal static int GetStateLicenseNumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Method twin of StateLicenseNumberMaxCount.
      /// </summary>
      internal static int GetStateLicenseNumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Same DOM count as the StateLicenseNumberCount property.
      /// </summary>
      internal int GetStateLicenseNumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber");
      }

      /// <summary>
      /// True when at least one StateLicenseNumber child is found by HasDomChild.
      /// </summary>
      internal bool HasStateLicenseNumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber");
      }

      /// <summary>
      /// Fresh empty value; only the add, insert and replace methods put a value into the tree.
      /// </summary>
      internal an__35M NewStateLicenseNumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Index lookup, then value read, then a new an__35M around it. The enumerator drives this
      /// with indexes 0, 1, 2 and so on.
      /// </summary>
      internal an__35M GetStateLicenseNumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index)));
      }

      /// <summary>
      /// First StateLicenseNumber node for a cursor walk; null when there is none.
      /// </summary>
      internal XmlNode GetStartingStateLicenseNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber");
      }

      /// <summary>
      /// Advances from curNode; a walk stops when this returns null.
      /// </summary>
      internal XmlNode GetAdvancedStateLicenseNumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", curNode);
      }

      /// <summary>
      /// Value at a cursor node, rejecting a null cursor.
      /// </summary>
      internal an__35M GetStateLicenseNumberValueAtCursor(XmlNode curNode)
      {
         // The null check stands in for a bounds check: the cursor API has no index, so null is
         // the only out-of-range signal.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText of the node, read without GetDomNodeValue.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Same as the StateLicenseNumber property, index 0.
      /// </summary>
      internal an__35M GetStateLicenseNumber()
      {
         return GetStateLicenseNumberAt(0);
      }

      /// <summary>
      /// Removes by index among StateLicenseNumber siblings.
      /// </summary>
      internal void RemoveStateLicenseNumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index);
      }

      /// <summary>
      /// Removes the first one only.
      /// </summary>
      internal void RemoveStateLicenseNumber()
      {
         RemoveStateLicenseNumberAt(0);
      }

      /// <summary>
      /// Appends unless the value reports IsNull, returning the new node or null.
      /// </summary>
      internal XmlNode AddStateLicenseNumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // The text written is newValue.ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Inserts at an index among StateLicenseNumber children; a null-valued input makes this a
      /// no-op.
      /// </summary>
      internal void InsertStateLicenseNumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replaces the text at the index without the IsNull test that Add and Insert apply.
      /// </summary>
      internal void ReplaceStateLicenseNumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "StateLicenseNumber", index, newValue.ToString());
      }

      #endregion

      #region MedicareNumber

      /// <summary>
      /// Reported minimum for MedicareNumber, the constant 1.
      /// </summary>
      internal static int MedicareNumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Reported maximum for MedicareNumber, the constant 1, independent of the actual count.
      /// </summary>
      internal static int MedicareNumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count; MedicareNumberEnumerator reads it on each MoveNext, so n children cost n + 1
      /// counts per full walk.
      /// </summary>
      internal int MedicareNumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber");
         }
      }

      /// <summary>
      /// First MedicareNumber child only.
      /// </summary>
      internal an__35M MedicareNumber
      {
         get
         {
            return GetMedicareNumberAt(0);
         }
      }

      /// <summary>
      /// Same constant as the property form.
      /// </summary>
      internal static int GetMedicareNumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Same constant as the property form.
      /// </summary>
      internal static int GetMedicareNumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct DOM count, not routed through the property.
      /// </summary>
      internal int GetMedicareNumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber");
      }

      /// <summary>
      /// Presence test through HasDomChild.
      /// </summary>
      internal bool HasMedicareNumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber");
      }

      /// <summary>
      /// Detached empty value for building a MedicareNumber before adding it.
      /// </summary>
      internal an__35M NewMedicareNumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Reads the MedicareNumber at the index as a new an__35M; the returned object is not tied to
      /// the node.
      /// </summary>
      internal an__35M GetMedicareNumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index)));
      }

      /// <summary>
      /// Cursor start: the first MedicareNumber node or null.
      /// </summary>
      internal XmlNode GetStartingMedicareNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber");
      }

      /// <summary>
      /// Cursor step: the next MedicareNumber sibling after curNode or null.
      /// </summary>
      internal XmlNode GetAdvancedMedicareNumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", curNode);
      }

      /// <summary>
      /// Reads a value from a cursor node.
      /// </summary>
      internal an__35M GetMedicareNumberValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range" rather than failing on InnerText.
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // Value taken from InnerText directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0, as the MedicareNumber property.
      /// </summary>
      internal an__35M GetMedicareNumber()
      {
         return GetMedicareNumberAt(0);
      }

      /// <summary>
      /// Positional removal among MedicareNumber children.
      /// </summary>
      internal void RemoveMedicareNumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index);
      }

      /// <summary>
      /// Removes index 0 only.
      /// </summary>
      internal void RemoveMedicareNumber()
      {
         RemoveMedicareNumberAt(0);
      }

      /// <summary>
      /// Appends a MedicareNumber when the value is not null-valued; otherwise returns null and
      /// leaves the tree alone.
      /// </summary>
      internal XmlNode AddMedicareNumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Written text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull; no result is returned either way.
      /// </summary>
      internal void InsertMedicareNumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Writes ToString() at the index with no IsNull check.
      /// </summary>
      internal void ReplaceMedicareNumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicareNumber", index, newValue.ToString());
      }

      #endregion

      #region MedicaidNumber

      /// <summary>
      /// MedicaidNumber minimum reported as 1.
      /// </summary>
      internal static int MedicaidNumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// MedicaidNumber maximum reported as 1; Add does not consult it.
      /// </summary>
      internal static int MedicaidNumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Counts MedicaidNumber children in the messaging namespace each time it is read.
      /// </summary>
      internal int MedicaidNumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber");
         }
      }

      /// <summary>
      /// Value of the first MedicaidNumber, through GetMedicaidNumberAt(0).
      /// </summary>
      internal an__35M MedicaidNumber
      {
         get
         {
            return GetMedicaidNumberAt(0);
         }
      }

      /// <summary>
      /// Constant 1 in method form.
      /// </summary>
      internal static int GetMedicaidNumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1 in method form.
      /// </summary>
      internal static int GetMedicaidNumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Same count query as the MedicaidNumberCount property.
      /// </summary>
      internal int GetMedicaidNumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber");
      }

      /// <summary>
      /// True when a MedicaidNumber child is present.
      /// </summary>
      internal bool HasMedicaidNumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber");
      }

      /// <summary>
      /// Empty detached value, not added to the tree.
      /// </summary>
      internal an__35M NewMedicaidNumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Index lookup and value read, wrapped anew on each call. MedicaidNumberEnumerator.Current
      /// depends on this for every item.
      /// </summary>
      internal an__35M GetMedicaidNumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index)));
      }

      /// <summary>
      /// First MedicaidNumber node, or null for none.
      /// </summary>
      internal XmlNode GetStartingMedicaidNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber");
      }

      /// <summary>
      /// Next MedicaidNumber after curNode, or null at the end.
      /// </summary>
      internal XmlNode GetAdvancedMedicaidNumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", curNode);
      }

      /// <summary>
      /// Value read at a cursor position.
      /// </summary>
      internal an__35M GetMedicaidNumberValueAtCursor(XmlNode curNode)
      {
         // Guards the null that ends a cursor walk by throwing XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read, separate from the GetDomNodeValue path.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0 shortcut.
      /// </summary>
      internal an__35M GetMedicaidNumber()
      {
         return GetMedicaidNumberAt(0);
      }

      /// <summary>
      /// Removes the MedicaidNumber at the index.
      /// </summary>
      internal void RemoveMedicaidNumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index);
      }

      /// <summary>
      /// Removes the first MedicaidNumber only.
      /// </summary>
      internal void RemoveMedicaidNumber()
      {
         RemoveMedicaidNumberAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull; the new node is returned on success.
      /// </summary>
      internal XmlNode AddMedicaidNumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text written is newValue.ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull; skipped silently for a null-valued input.
      /// </summary>
      internal void InsertMedicaidNumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without an IsNull guard.
      /// </summary>
      internal void ReplaceMedicaidNumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicaidNumber", index, newValue.ToString());
      }

      #endregion

      #region DentistLicenseNumber

      /// <summary>
      /// DentistLicenseNumber minimum reported as the constant 1.
      /// </summary>
      internal static int DentistLicenseNumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// DentistLicenseNumber maximum reported as the constant 1.
      /// </summary>
      internal static int DentistLicenseNumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Fresh count from the DOM; no cached value exists in this class.
      /// </summary>
      internal int DentistLicenseNumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber");
         }
      }

      /// <summary>
      /// First DentistLicenseNumber only.
      /// </summary>
      internal an__35M DentistLicenseNumber
      {
         get
         {
            return GetDentistLicenseNumberAt(0);
         }
      }

      /// <summary>
      /// Constant twin of the min property.
      /// </summary>
      internal static int GetDentistLicenseNumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant twin of the max property.
      /// </summary>
      internal static int GetDentistLicenseNumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count query.
      /// </summary>
      internal int GetDentistLicenseNumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber");
      }

      /// <summary>
      /// Presence check without counting.
      /// </summary>
      internal bool HasDentistLicenseNumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber");
      }

      /// <summary>
      /// Detached empty an__35M.
      /// </summary>
      internal an__35M NewDentistLicenseNumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value of the DentistLicenseNumber at the index, as a new object each call.
      /// </summary>
      internal an__35M GetDentistLicenseNumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index)));
      }

      /// <summary>
      /// Cursor start at the first DentistLicenseNumber node.
      /// </summary>
      internal XmlNode GetStartingDentistLicenseNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber");
      }

      /// <summary>
      /// Cursor advance from curNode.
      /// </summary>
      internal XmlNode GetAdvancedDentistLicenseNumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetDentistLicenseNumberValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0, same as the property.
      /// </summary>
      internal an__35M GetDentistLicenseNumber()
      {
         return GetDentistLicenseNumberAt(0);
      }

      /// <summary>
      /// Removes the DentistLicenseNumber at the index.
      /// </summary>
      internal void RemoveDentistLicenseNumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemoveDentistLicenseNumber()
      {
         RemoveDentistLicenseNumberAt(0);
      }

      /// <summary>
      /// Append unless null-valued; the returned node is the caller's handle on the new element.
      /// </summary>
      internal XmlNode AddDentistLicenseNumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is newValue.ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the same IsNull skip, no return value.
      /// </summary>
      internal void InsertDentistLicenseNumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace with no IsNull skip.
      /// </summary>
      internal void ReplaceDentistLicenseNumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DentistLicenseNumber", index, newValue.ToString());
      }

      #endregion

      #region UPIN

      /// <summary>
      /// UPIN minimum reported as 1.
      /// </summary>
      internal static int UPINMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// UPIN maximum reported as 1.
      /// </summary>
      internal static int UPINMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live UPIN count. For example, with no UPIN child the first UPINEnumerator.MoveNext sets
      /// nIndex to 0 and tests 0 &lt; 0, false, so the loop body never runs.
      /// </summary>
      internal int UPINCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN");
         }
      }

      /// <summary>
      /// First UPIN through GetUPINAt(0).
      /// </summary>
      internal an__35M UPIN
      {
         get
         {
            return GetUPINAt(0);
         }
      }

      /// <summary>
      /// Method form of the constant minimum.
      /// </summary>
      internal static int GetUPINMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Method form of the constant maximum.
      /// </summary>
      internal static int GetUPINMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count query, equal to UPINCount.
      /// </summary>
      internal int GetUPINCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN");
      }

      /// <summary>
      /// True if any UPIN child is present.
      /// </summary>
      internal bool HasUPIN()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN");
      }

      /// <summary>
      /// New empty UPIN value, not yet in the tree.
      /// </summary>
      internal an__35M NewUPIN()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index among UPIN children, wrapped in a new an__35M.
      /// </summary>
      internal an__35M GetUPINAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index)));
      }

      /// <summary>
      /// First UPIN node or null.
      /// </summary>
      internal XmlNode GetStartingUPINCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN");
      }

      /// <summary>
      /// Next UPIN node after curNode or null.
      /// </summary>
      internal XmlNode GetAdvancedUPINCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetUPINValueAtCursor(XmlNode curNode)
      {
         // A null cursor throws XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // Reads InnerText directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0 shortcut.
      /// </summary>
      internal an__35M GetUPIN()
      {
         return GetUPINAt(0);
      }

      /// <summary>
      /// Removes the UPIN at the index.
      /// </summary>
      internal void RemoveUPINAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index);
      }

      /// <summary>
      /// Removes the first UPIN.
      /// </summary>
      internal void RemoveUPIN()
      {
         RemoveUPINAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull; null return means nothing was added.
      /// </summary>
      internal XmlNode AddUPIN(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Written text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertUPINAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplaceUPINAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "UPIN", index, newValue.ToString());
      }

      #endregion

      #region FacilityID

      /// <summary>
      /// FacilityID minimum reported as 1.
      /// </summary>
      internal static int FacilityIDMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// FacilityID maximum reported as 1.
      /// </summary>
      internal static int FacilityIDMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Recomputed on each read from the FacilityID children present now.
      /// </summary>
      internal int FacilityIDCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID");
         }
      }

      /// <summary>
      /// First FacilityID value.
      /// </summary>
      internal an__35M FacilityID
      {
         get
         {
            return GetFacilityIDAt(0);
         }
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetFacilityIDMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetFacilityIDMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count query.
      /// </summary>
      internal int GetFacilityIDCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasFacilityID()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID");
      }

      /// <summary>
      /// Detached empty value.
      /// </summary>
      internal an__35M NewFacilityID()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index among FacilityID children, as a fresh an__35M.
      /// </summary>
      internal an__35M GetFacilityIDAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index)));
      }

      /// <summary>
      /// First FacilityID node for a cursor walk.
      /// </summary>
      internal XmlNode GetStartingFacilityIDCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID");
      }

      /// <summary>
      /// Next FacilityID node after curNode.
      /// </summary>
      internal XmlNode GetAdvancedFacilityIDCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetFacilityIDValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetFacilityID()
      {
         return GetFacilityIDAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveFacilityIDAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index);
      }

      /// <summary>
      /// Removes the first FacilityID.
      /// </summary>
      internal void RemoveFacilityID()
      {
         RemoveFacilityIDAt(0);
      }

      /// <summary>
      /// Append unless null-valued, returning the new node or null.
      /// </summary>
      internal XmlNode AddFacilityID(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text written is ToString() of the value.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the IsNull skip.
      /// </summary>
      internal void InsertFacilityIDAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without the IsNull skip.
      /// </summary>
      internal void ReplaceFacilityIDAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "FacilityID", index, newValue.ToString());
      }

      #endregion

      #region PPONumber

      /// <summary>
      /// PPONumber minimum reported as 1.
      /// </summary>
      internal static int PPONumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// PPONumber maximum reported as 1; it does not limit AddPPONumber.
      /// </summary>
      internal static int PPONumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live PPONumber count, read by PPONumberEnumerator on every step.
      /// </summary>
      internal int PPONumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber");
         }
      }

      /// <summary>
      /// First PPONumber.
      /// </summary>
      internal an__35M PPONumber
      {
         get
         {
            return GetPPONumberAt(0);
         }
      }

      /// <summary>
      /// Constant minimum, method form.
      /// </summary>
      internal static int GetPPONumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant maximum, method form.
      /// </summary>
      internal static int GetPPONumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetPPONumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber");
      }

      /// <summary>
      /// Presence check.
      /// </summary>
      internal bool HasPPONumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber");
      }

      /// <summary>
      /// Empty value not yet in the tree.
      /// </summary>
      internal an__35M NewPPONumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index as a new an__35M.
      /// </summary>
      internal an__35M GetPPONumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index)));
      }

      /// <summary>
      /// First PPONumber node or null.
      /// </summary>
      internal XmlNode GetStartingPPONumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber");
      }

      /// <summary>
      /// Next PPONumber node or null.
      /// </summary>
      internal XmlNode GetAdvancedPPONumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetPPONumberValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetPPONumber()
      {
         return GetPPONumberAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemovePPONumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index);
      }

      /// <summary>
      /// Removes index 0.
      /// </summary>
      internal void RemovePPONumber()
      {
         RemovePPONumberAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull.
      /// </summary>
      internal XmlNode AddPPONumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertPPONumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplacePPONumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PPONumber", index, newValue.ToString());
      }

      #endregion

      #region PayerID

      /// <summary>
      /// PayerID minimum reported as 1.
      /// </summary>
      internal static int PayerIDMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// PayerID maximum reported as 1.
      /// </summary>
      internal static int PayerIDMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Counts PayerID children afresh each time.
      /// </summary>
      internal int PayerIDCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID");
         }
      }

      /// <summary>
      /// Value of the first PayerID.
      /// </summary>
      internal an__35M PayerID
      {
         get
         {
            return GetPayerIDAt(0);
         }
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetPayerIDMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetPayerIDMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetPayerIDCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasPayerID()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID");
      }

      /// <summary>
      /// Detached empty value.
      /// </summary>
      internal an__35M NewPayerID()
      {
         return new an__35M();
      }

      /// <summary>
      /// Reads the PayerID at the index; each call returns a separate an__35M object.
      /// </summary>
      internal an__35M GetPayerIDAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index)));
      }

      /// <summary>
      /// First PayerID node.
      /// </summary>
      internal XmlNode GetStartingPayerIDCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID");
      }

      /// <summary>
      /// Next PayerID node.
      /// </summary>
      internal XmlNode GetAdvancedPayerIDCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetPayerIDValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0 shortcut.
      /// </summary>
      internal an__35M GetPayerID()
      {
         return GetPayerIDAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemovePayerIDAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index);
      }

      /// <summary>
      /// Removes the first PayerID.
      /// </summary>
      internal void RemovePayerID()
      {
         RemovePayerIDAt(0);
      }

      /// <summary>
      /// Append unless null-valued.
      /// </summary>
      internal XmlNode AddPayerID(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is ToString() of the value.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the IsNull skip.
      /// </summary>
      internal void InsertPayerIDAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without the IsNull skip.
      /// </summary>
      internal void ReplacePayerIDAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PayerID", index, newValue.ToString());
      }

      #endregion

      #region ProcessorIdentificationNumber

      /// <summary>
      /// ProcessorIdentificationNumber minimum reported as 1.
      /// </summary>
      internal static int ProcessorIdentificationNumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// ProcessorIdentificationNumber maximum reported as 1.
      /// </summary>
      internal static int ProcessorIdentificationNumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count of ProcessorIdentificationNumber children.
      /// </summary>
      internal int ProcessorIdentificationNumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber");
         }
      }

      /// <summary>
      /// First ProcessorIdentificationNumber value.
      /// </summary>
      internal an__35M ProcessorIdentificationNumber
      {
         get
         {
            return GetProcessorIdentificationNumberAt(0);
         }
      }

      /// <summary>
      /// Constant minimum.
      /// </summary>
      internal static int GetProcessorIdentificationNumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant maximum.
      /// </summary>
      internal static int GetProcessorIdentificationNumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetProcessorIdentificationNumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasProcessorIdentificationNumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber");
      }

      /// <summary>
      /// Empty detached value.
      /// </summary>
      internal an__35M NewProcessorIdentificationNumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index, freshly wrapped.
      /// </summary>
      internal an__35M GetProcessorIdentificationNumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index)));
      }

      /// <summary>
      /// First node for a cursor walk.
      /// </summary>
      internal XmlNode GetStartingProcessorIdentificationNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber");
      }

      /// <summary>
      /// Next node after curNode.
      /// </summary>
      internal XmlNode GetAdvancedProcessorIdentificationNumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetProcessorIdentificationNumberValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetProcessorIdentificationNumber()
      {
         return GetProcessorIdentificationNumberAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveProcessorIdentificationNumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemoveProcessorIdentificationNumber()
      {
         RemoveProcessorIdentificationNumberAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull, returning the new node or null.
      /// </summary>
      internal XmlNode AddProcessorIdentificationNumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertProcessorIdentificationNumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplaceProcessorIdentificationNumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "ProcessorIdentificationNumber", index, newValue.ToString());
      }

      #endregion

      #region BINLocationNumber

      /// <summary>
      /// BINLocationNumber minimum reported as 1.
      /// </summary>
      internal static int BINLocationNumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// BINLocationNumber maximum reported as 1.
      /// </summary>
      internal static int BINLocationNumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count, recomputed per read.
      /// </summary>
      internal int BINLocationNumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber");
         }
      }

      /// <summary>
      /// First BINLocationNumber.
      /// </summary>
      internal an__35M BINLocationNumber
      {
         get
         {
            return GetBINLocationNumberAt(0);
         }
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetBINLocationNumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetBINLocationNumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetBINLocationNumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber");
      }

      /// <summary>
      /// Presence check.
      /// </summary>
      internal bool HasBINLocationNumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber");
      }

      /// <summary>
      /// Detached empty value.
      /// </summary>
      internal an__35M NewBINLocationNumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index as a new an__35M.
      /// </summary>
      internal an__35M GetBINLocationNumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index)));
      }

      /// <summary>
      /// First BINLocationNumber node or null.
      /// </summary>
      internal XmlNode GetStartingBINLocationNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber");
      }

      /// <summary>
      /// Next BINLocationNumber node or null.
      /// </summary>
      internal XmlNode GetAdvancedBINLocationNumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetBINLocationNumberValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetBINLocationNumber()
      {
         return GetBINLocationNumberAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveBINLocationNumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemoveBINLocationNumber()
      {
         RemoveBINLocationNumberAt(0);
      }

      /// <summary>
      /// Append unless null-valued.
      /// </summary>
      internal XmlNode AddBINLocationNumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is ToString() of the value.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the IsNull skip.
      /// </summary>
      internal void InsertBINLocationNumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without the IsNull skip.
      /// </summary>
      internal void ReplaceBINLocationNumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "BINLocationNumber", index, newValue.ToString());
      }

      #endregion

      #region Commercial

      /// <summary>
      /// Commercial minimum reported as 1.
      /// </summary>
      internal static int CommercialMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Commercial maximum reported as 1.
      /// </summary>
      internal static int CommercialMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live Commercial count.
      /// </summary>
      internal int CommercialCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial");
         }
      }

      /// <summary>
      /// First Commercial value.
      /// </summary>
      internal an__35M Commercial
      {
         get
         {
            return GetCommercialAt(0);
         }
      }

      /// <summary>
      /// Constant minimum.
      /// </summary>
      internal static int GetCommercialMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant maximum.
      /// </summary>
      internal static int GetCommercialMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetCommercialCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasCommercial()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial");
      }

      /// <summary>
      /// Empty detached value.
      /// </summary>
      internal an__35M NewCommercial()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index among Commercial children.
      /// </summary>
      internal an__35M GetCommercialAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index)));
      }

      /// <summary>
      /// First Commercial node.
      /// </summary>
      internal XmlNode GetStartingCommercialCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial");
      }

      /// <summary>
      /// Next Commercial node.
      /// </summary>
      internal XmlNode GetAdvancedCommercialCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetCommercialValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetCommercial()
      {
         return GetCommercialAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveCommercialAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index);
      }

      /// <summary>
      /// Removes the first Commercial.
      /// </summary>
      internal void RemoveCommercial()
      {
         RemoveCommercialAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull.
      /// </summary>
      internal XmlNode AddCommercial(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertCommercialAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplaceCommercialAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "Commercial", index, newValue.ToString());
      }

      #endregion

      #region MedicalRecordIdentificationNumberEHR

      /// <summary>
      /// MedicalRecordIdentificationNumberEHR minimum reported as 1.
      /// </summary>
      internal static int MedicalRecordIdentificationNumberEHRMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// MedicalRecordIdentificationNumberEHR maximum reported as 1.
      /// </summary>
      internal static int MedicalRecordIdentificationNumberEHRMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count of children with this long local name; the string must match the other
      /// accessors exactly.
      /// </summary>
      internal int MedicalRecordIdentificationNumberEHRCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR");
         }
      }

      /// <summary>
      /// First value of this kind.
      /// </summary>
      internal an__35M MedicalRecordIdentificationNumberEHR
      {
         get
         {
            return GetMedicalRecordIdentificationNumberEHRAt(0);
         }
      }

      /// <summary>
      /// Constant minimum.
      /// </summary>
      internal static int GetMedicalRecordIdentificationNumberEHRMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant maximum.
      /// </summary>
      internal static int GetMedicalRecordIdentificationNumberEHRMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetMedicalRecordIdentificationNumberEHRCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasMedicalRecordIdentificationNumberEHR()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR");
      }

      /// <summary>
      /// Detached empty value.
      /// </summary>
      internal an__35M NewMedicalRecordIdentificationNumberEHR()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index, newly wrapped.
      /// </summary>
      internal an__35M GetMedicalRecordIdentificationNumberEHRAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index)));
      }

      /// <summary>
      /// First node for a cursor walk.
      /// </summary>
      internal XmlNode GetStartingMedicalRecordIdentificationNumberEHRCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR");
      }

      /// <summary>
      /// Next node after curNode.
      /// </summary>
      internal XmlNode GetAdvancedMedicalRecordIdentificationNumberEHRCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetMedicalRecordIdentificationNumberEHRValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetMedicalRecordIdentificationNumberEHR()
      {
         return GetMedicalRecordIdentificationNumberEHRAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveMedicalRecordIdentificationNumberEHRAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemoveMedicalRecordIdentificationNumberEHR()
      {
         RemoveMedicalRecordIdentificationNumberEHRAt(0);
      }

      /// <summary>
      /// Append unless null-valued.
      /// </summary>
      internal XmlNode AddMedicalRecordIdentificationNumberEHR(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is ToString() of the value.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the IsNull skip.
      /// </summary>
      internal void InsertMedicalRecordIdentificationNumberEHRAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without the IsNull skip.
      /// </summary>
      internal void ReplaceMedicalRecordIdentificationNumberEHRAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MedicalRecordIdentificationNumberEHR", index, newValue.ToString());
      }

      #endregion

      #region PatientAccountNumber

      /// <summary>
      /// PatientAccountNumber minimum reported as 1.
      /// </summary>
      internal static int PatientAccountNumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// PatientAccountNumber maximum reported as 1.
      /// </summary>
      internal static int PatientAccountNumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count.
      /// </summary>
      internal int PatientAccountNumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber");
         }
      }

      /// <summary>
      /// First PatientAccountNumber.
      /// </summary>
      internal an__35M PatientAccountNumber
      {
         get
         {
            return GetPatientAccountNumberAt(0);
         }
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetPatientAccountNumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetPatientAccountNumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetPatientAccountNumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber");
      }

      /// <summary>
      /// Presence check.
      /// </summary>
      internal bool HasPatientAccountNumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber");
      }

      /// <summary>
      /// Empty detached value.
      /// </summary>
      internal an__35M NewPatientAccountNumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index, freshly wrapped.
      /// </summary>
      internal an__35M GetPatientAccountNumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index)));
      }

      /// <summary>
      /// First node or null.
      /// </summary>
      internal XmlNode GetStartingPatientAccountNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber");
      }

      /// <summary>
      /// Next node or null.
      /// </summary>
      internal XmlNode GetAdvancedPatientAccountNumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetPatientAccountNumberValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      internal an__35M GetPatientAccountNumber()
      {
         // Index 0.
         return GetPatientAccountNumberAt(0);
      }

      internal void RemovePatientAccountNumberAt(int index)
      {
         // Removes by index.
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index);
      }

      internal void RemovePatientAccountNumber()
      {
         // Removes the first one.
         RemovePatientAccountNumberAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull.
      /// </summary>
      internal XmlNode AddPatientAccountNumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertPatientAccountNumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplacePatientAccountNumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PatientAccountNumber", index, newValue.ToString());
      }

      #endregion

      #region DEANumber

      /// <summary>
      /// DEANumber minimum reported as 1; this region has the same member set as the documented
      /// ones.
      /// </summary>
      internal static int DEANumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// DEANumber maximum reported as 1.
      /// </summary>
      internal static int DEANumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live DEANumber count, read by DEANumberEnumerator on every MoveNext.
      /// </summary>
      internal int DEANumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber");
         }
      }

      /// <summary>
      /// First DEANumber.
      /// </summary>
      internal an__35M DEANumber
      {
         get
         {
            return GetDEANumberAt(0);
         }
      }

      /// <summary>
      /// Constant minimum.
      /// </summary>
      internal static int GetDEANumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant maximum.
      /// </summary>
      internal static int GetDEANumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetDEANumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasDEANumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber");
      }

      /// <summary>
      /// Detached empty value.
      /// </summary>
      internal an__35M NewDEANumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index as a new an__35M.
      /// </summary>
      internal an__35M GetDEANumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index)));
      }

      /// <summary>
      /// First DEANumber node.
      /// </summary>
      internal XmlNode GetStartingDEANumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber");
      }

      /// <summary>
      /// Next DEANumber node.
      /// </summary>
      internal XmlNode GetAdvancedDEANumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetDEANumberValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetDEANumber()
      {
         return GetDEANumberAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveDEANumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemoveDEANumber()
      {
         RemoveDEANumberAt(0);
      }

      /// <summary>
      /// Append unless null-valued.
      /// </summary>
      internal XmlNode AddDEANumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is ToString() of the value.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the IsNull skip.
      /// </summary>
      internal void InsertDEANumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without the IsNull skip.
      /// </summary>
      internal void ReplaceDEANumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "DEANumber", index, newValue.ToString());
      }

      #endregion

      #region HIN

      /// <summary>
      /// HIN minimum reported as 1.
      /// </summary>
      internal static int HINMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// HIN maximum reported as 1.
      /// </summary>
      internal static int HINMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live HIN count.
      /// </summary>
      internal int HINCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "HIN");
         }
      }

      /// <summary>
      /// First HIN value.
      /// </summary>
      internal an__35M HIN
      {
         get
         {
            return GetHINAt(0);
         }
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetHINMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetHINMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetHINCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "HIN");
      }

      /// <summary>
      /// Presence check.
      /// </summary>
      internal bool HasHIN()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN");
      }

      /// <summary>
      /// Empty detached value.
      /// </summary>
      internal an__35M NewHIN()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index among HIN children.
      /// </summary>
      internal an__35M GetHINAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index)));
      }

      /// <summary>
      /// First HIN node or null.
      /// </summary>
      internal XmlNode GetStartingHINCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN");
      }

      /// <summary>
      /// Next HIN node or null.
      /// </summary>
      internal XmlNode GetAdvancedHINCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetHINValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetHIN()
      {
         return GetHINAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveHINAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index);
      }

      /// <summary>
      /// Removes the first HIN.
      /// </summary>
      internal void RemoveHIN()
      {
         RemoveHINAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull.
      /// </summary>
      internal XmlNode AddHIN(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertHINAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplaceHINAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "HIN", index, newValue.ToString());
      }

      #endregion

      #region IndividualPolicyNumber

      /// <summary>
      /// IndividualPolicyNumber minimum reported as 1.
      /// </summary>
      internal static int IndividualPolicyNumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// IndividualPolicyNumber maximum reported as 1.
      /// </summary>
      internal static int IndividualPolicyNumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count.
      /// </summary>
      internal int IndividualPolicyNumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber");
         }
      }

      /// <summary>
      /// First IndividualPolicyNumber.
      /// </summary>
      internal an__35M IndividualPolicyNumber
      {
         get
         {
            return GetIndividualPolicyNumberAt(0);
         }
      }

      /// <summary>
      /// Constant minimum.
      /// </summary>
      internal static int GetIndividualPolicyNumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant maximum.
      /// </summary>
      internal static int GetIndividualPolicyNumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetIndividualPolicyNumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasIndividualPolicyNumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber");
      }

      /// <summary>
      /// Detached empty value.
      /// </summary>
      internal an__35M NewIndividualPolicyNumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index, freshly wrapped.
      /// </summary>
      internal an__35M GetIndividualPolicyNumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index)));
      }

      /// <summary>
      /// First node.
      /// </summary>
      internal XmlNode GetStartingIndividualPolicyNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber");
      }

      /// <summary>
      /// Next node.
      /// </summary>
      internal XmlNode GetAdvancedIndividualPolicyNumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetIndividualPolicyNumberValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetIndividualPolicyNumber()
      {
         return GetIndividualPolicyNumberAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveIndividualPolicyNumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemoveIndividualPolicyNumber()
      {
         RemoveIndividualPolicyNumberAt(0);
      }

      /// <summary>
      /// Append unless null-valued.
      /// </summary>
      internal XmlNode AddIndividualPolicyNumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is ToString() of the value.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the IsNull skip.
      /// </summary>
      internal void InsertIndividualPolicyNumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without the IsNull skip.
      /// </summary>
      internal void ReplaceIndividualPolicyNumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "IndividualPolicyNumber", index, newValue.ToString());
      }

      #endregion

      #region SecondaryCoverage

      /// <summary>
      /// SecondaryCoverage minimum reported as 1.
      /// </summary>
      internal static int SecondaryCoverageMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// SecondaryCoverage maximum reported as 1.
      /// </summary>
      internal static int SecondaryCoverageMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count.
      /// </summary>
      internal int SecondaryCoverageCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage");
         }
      }

      /// <summary>
      /// First SecondaryCoverage value.
      /// </summary>
      internal an__35M SecondaryCoverage
      {
         get
         {
            return GetSecondaryCoverageAt(0);
         }
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetSecondaryCoverageMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetSecondaryCoverageMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetSecondaryCoverageCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage");
      }

      /// <summary>
      /// Presence check.
      /// </summary>
      internal bool HasSecondaryCoverage()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage");
      }

      /// <summary>
      /// Empty detached value.
      /// </summary>
      internal an__35M NewSecondaryCoverage()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index as a new an__35M.
      /// </summary>
      internal an__35M GetSecondaryCoverageAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index)));
      }

      /// <summary>
      /// First node or null.
      /// </summary>
      internal XmlNode GetStartingSecondaryCoverageCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage");
      }

      /// <summary>
      /// Next node or null.
      /// </summary>
      internal XmlNode GetAdvancedSecondaryCoverageCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetSecondaryCoverageValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetSecondaryCoverage()
      {
         return GetSecondaryCoverageAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveSecondaryCoverageAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemoveSecondaryCoverage()
      {
         RemoveSecondaryCoverageAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull.
      /// </summary>
      internal XmlNode AddSecondaryCoverage(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertSecondaryCoverageAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplaceSecondaryCoverageAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SecondaryCoverage", index, newValue.ToString());
      }

      #endregion

      #region NAICCode

      /// <summary>
      /// NAICCode minimum reported as 1.
      /// </summary>
      internal static int NAICCodeMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// NAICCode maximum reported as 1.
      /// </summary>
      internal static int NAICCodeMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live NAICCode count.
      /// </summary>
      internal int NAICCodeCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode");
         }
      }

      /// <summary>
      /// First NAICCode.
      /// </summary>
      internal an__35M NAICCode
      {
         get
         {
            return GetNAICCodeAt(0);
         }
      }

      /// <summary>
      /// Constant minimum.
      /// </summary>
      internal static int GetNAICCodeMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant maximum.
      /// </summary>
      internal static int GetNAICCodeMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetNAICCodeCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasNAICCode()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode");
      }

      /// <summary>
      /// Detached empty value.
      /// </summary>
      internal an__35M NewNAICCode()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index, freshly wrapped.
      /// </summary>
      internal an__35M GetNAICCodeAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index)));
      }

      /// <summary>
      /// First NAICCode node.
      /// </summary>
      internal XmlNode GetStartingNAICCodeCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode");
      }

      /// <summary>
      /// Next NAICCode node.
      /// </summary>
      internal XmlNode GetAdvancedNAICCodeCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetNAICCodeValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetNAICCode()
      {
         return GetNAICCodeAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveNAICCodeAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index);
      }

      /// <summary>
      /// Removes the first NAICCode.
      /// </summary>
      internal void RemoveNAICCode()
      {
         RemoveNAICCodeAt(0);
      }

      /// <summary>
      /// Append unless null-valued.
      /// </summary>
      internal XmlNode AddNAICCode(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is ToString() of the value.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the IsNull skip.
      /// </summary>
      internal void InsertNAICCodeAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without the IsNull skip.
      /// </summary>
      internal void ReplaceNAICCodeAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NAICCode", index, newValue.ToString());
      }

      #endregion

      #region PromotionNumber

      /// <summary>
      /// PromotionNumber minimum reported as 1.
      /// </summary>
      internal static int PromotionNumberMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// PromotionNumber maximum reported as 1.
      /// </summary>
      internal static int PromotionNumberMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count.
      /// </summary>
      internal int PromotionNumberCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber");
         }
      }

      /// <summary>
      /// First PromotionNumber value.
      /// </summary>
      internal an__35M PromotionNumber
      {
         get
         {
            return GetPromotionNumberAt(0);
         }
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetPromotionNumberMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetPromotionNumberMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetPromotionNumberCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber");
      }

      /// <summary>
      /// Presence check.
      /// </summary>
      internal bool HasPromotionNumber()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber");
      }

      /// <summary>
      /// Empty detached value.
      /// </summary>
      internal an__35M NewPromotionNumber()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index among PromotionNumber children.
      /// </summary>
      internal an__35M GetPromotionNumberAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index)));
      }

      /// <summary>
      /// First node or null.
      /// </summary>
      internal XmlNode GetStartingPromotionNumberCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber");
      }

      /// <summary>
      /// Next node or null.
      /// </summary>
      internal XmlNode GetAdvancedPromotionNumberCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetPromotionNumberValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetPromotionNumber()
      {
         return GetPromotionNumberAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemovePromotionNumberAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemovePromotionNumber()
      {
         RemovePromotionNumberAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull.
      /// </summary>
      internal XmlNode AddPromotionNumber(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertPromotionNumberAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplacePromotionNumberAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PromotionNumber", index, newValue.ToString());
      }

      #endregion

      #region SocialSecurity

      /// <summary>
      /// SocialSecurity minimum reported as 1.
      /// </summary>
      internal static int SocialSecurityMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// SocialSecurity maximum reported as 1.
      /// </summary>
      internal static int SocialSecurityMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count.
      /// </summary>
      internal int SocialSecurityCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity");
         }
      }

      /// <summary>
      /// First SocialSecurity value.
      /// </summary>
      internal an__35M SocialSecurity
      {
         get
         {
            return GetSocialSecurityAt(0);
         }
      }

      /// <summary>
      /// Constant minimum.
      /// </summary>
      internal static int GetSocialSecurityMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant maximum.
      /// </summary>
      internal static int GetSocialSecurityMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetSocialSecurityCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasSocialSecurity()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity");
      }

      /// <summary>
      /// Detached empty value.
      /// </summary>
      internal an__35M NewSocialSecurity()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index, freshly wrapped.
      /// </summary>
      internal an__35M GetSocialSecurityAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index)));
      }

      /// <summary>
      /// First node.
      /// </summary>
      internal XmlNode GetStartingSocialSecurityCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity");
      }

      /// <summary>
      /// Next node.
      /// </summary>
      internal XmlNode GetAdvancedSocialSecurityCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetSocialSecurityValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetSocialSecurity()
      {
         return GetSocialSecurityAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveSocialSecurityAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemoveSocialSecurity()
      {
         RemoveSocialSecurityAt(0);
      }

      /// <summary>
      /// Append unless null-valued.
      /// </summary>
      internal XmlNode AddSocialSecurity(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is ToString() of the value.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the IsNull skip.
      /// </summary>
      internal void InsertSocialSecurityAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without the IsNull skip.
      /// </summary>
      internal void ReplaceSocialSecurityAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "SocialSecurity", index, newValue.ToString());
      }

      #endregion

      #region NPI

      /// <summary>
      /// NPI minimum reported as 1.
      /// </summary>
      internal static int NPIMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// NPI maximum reported as 1.
      /// </summary>
      internal static int NPIMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live NPI count.
      /// </summary>
      internal int NPICount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NPI");
         }
      }

      /// <summary>
      /// First NPI.
      /// </summary>
      internal an__35M NPI
      {
         get
         {
            return GetNPIAt(0);
         }
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetNPIMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetNPIMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetNPICount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "NPI");
      }

      /// <summary>
      /// Presence check.
      /// </summary>
      internal bool HasNPI()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI");
      }

      /// <summary>
      /// Empty detached value.
      /// </summary>
      internal an__35M NewNPI()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index as a new an__35M.
      /// </summary>
      internal an__35M GetNPIAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index)));
      }

      /// <summary>
      /// First NPI node or null.
      /// </summary>
      internal XmlNode GetStartingNPICursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI");
      }

      /// <summary>
      /// Next NPI node or null.
      /// </summary>
      internal XmlNode GetAdvancedNPICursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetNPIValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetNPI()
      {
         return GetNPIAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveNPIAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index);
      }

      /// <summary>
      /// Removes the first NPI.
      /// </summary>
      internal void RemoveNPI()
      {
         RemoveNPIAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull.
      /// </summary>
      internal XmlNode AddNPI(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertNPIAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplaceNPIAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "NPI", index, newValue.ToString());
      }

      #endregion

      #region PriorAuthorization

      /// <summary>
      /// PriorAuthorization minimum reported as 1.
      /// </summary>
      internal static int PriorAuthorizationMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// PriorAuthorization maximum reported as 1.
      /// </summary>
      internal static int PriorAuthorizationMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count.
      /// </summary>
      internal int PriorAuthorizationCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
         }
      }

      /// <summary>
      /// First PriorAuthorization value.
      /// </summary>
      internal an__35M PriorAuthorization
      {
         get
         {
            return GetPriorAuthorizationAt(0);
         }
      }

      /// <summary>
      /// Constant minimum.
      /// </summary>
      internal static int GetPriorAuthorizationMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant maximum.
      /// </summary>
      internal static int GetPriorAuthorizationMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetPriorAuthorizationCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
      }

      /// <summary>
      /// Presence test.
      /// </summary>
      internal bool HasPriorAuthorization()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
      }

      /// <summary>
      /// Detached empty value.
      /// </summary>
      internal an__35M NewPriorAuthorization()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index, freshly wrapped.
      /// </summary>
      internal an__35M GetPriorAuthorizationAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index)));
      }

      /// <summary>
      /// First node.
      /// </summary>
      internal XmlNode GetStartingPriorAuthorizationCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization");
      }

      /// <summary>
      /// Next node.
      /// </summary>
      internal XmlNode GetAdvancedPriorAuthorizationCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetPriorAuthorizationValueAtCursor(XmlNode curNode)
      {
         // Null cursor becomes XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetPriorAuthorization()
      {
         return GetPriorAuthorizationAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemovePriorAuthorizationAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemovePriorAuthorization()
      {
         RemovePriorAuthorizationAt(0);
      }

      /// <summary>
      /// Append unless null-valued.
      /// </summary>
      internal XmlNode AddPriorAuthorization(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is ToString() of the value.
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert with the IsNull skip.
      /// </summary>
      internal void InsertPriorAuthorizationAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace without the IsNull skip.
      /// </summary>
      internal void ReplacePriorAuthorizationAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "PriorAuthorization", index, newValue.ToString());
      }

      #endregion

      #region MutuallyDefined

      /// <summary>
      /// MutuallyDefined minimum reported as 1, like all 25 names in this class.
      /// </summary>
      internal static int MutuallyDefinedMinCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// MutuallyDefined maximum reported as 1.
      /// </summary>
      internal static int MutuallyDefinedMaxCount
      {
         get
         {
            return 1;
         }
      }

      /// <summary>
      /// Live count of MutuallyDefined children.
      /// </summary>
      internal int MutuallyDefinedCount
      {
         get
         {
            return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined");
         }
      }

      /// <summary>
      /// First MutuallyDefined value.
      /// </summary>
      internal an__35M MutuallyDefined
      {
         get
         {
            return GetMutuallyDefinedAt(0);
         }
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetMutuallyDefinedMinCount()
      {
         return 1;
      }

      /// <summary>
      /// Constant 1.
      /// </summary>
      internal static int GetMutuallyDefinedMaxCount()
      {
         return 1;
      }

      /// <summary>
      /// Direct count.
      /// </summary>
      internal int GetMutuallyDefinedCount()
      {
         return DomChildCount(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined");
      }

      /// <summary>
      /// Presence check.
      /// </summary>
      internal bool HasMutuallyDefined()
      {
         return HasDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined");
      }

      /// <summary>
      /// Empty detached value.
      /// </summary>
      internal an__35M NewMutuallyDefined()
      {
         return new an__35M();
      }

      /// <summary>
      /// Value at an index as a new an__35M.
      /// </summary>
      internal an__35M GetMutuallyDefinedAt(int index)
      {
         return new an__35M(GetDomNodeValue(GetDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index)));
      }

      /// <summary>
      /// First node or null.
      /// </summary>
      internal XmlNode GetStartingMutuallyDefinedCursor()
      {
         return GetDomFirstChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined");
      }

      /// <summary>
      /// Next node or null.
      /// </summary>
      internal XmlNode GetAdvancedMutuallyDefinedCursor(XmlNode curNode)
      {
         return GetDomNextChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", curNode);
      }

      /// <summary>
      /// Value at a cursor node.
      /// </summary>
      internal an__35M GetMutuallyDefinedValueAtCursor(XmlNode curNode)
      {
         // Null cursor is rejected with XmlException "Out of range".
         if (curNode == null)
         {
            throw new XmlException("Out of range");
         }

         // InnerText read directly.
         return new an__35M(curNode.InnerText);
      }

      /// <summary>
      /// Index 0.
      /// </summary>
      internal an__35M GetMutuallyDefined()
      {
         return GetMutuallyDefinedAt(0);
      }

      /// <summary>
      /// Removes by index.
      /// </summary>
      internal void RemoveMutuallyDefinedAt(int index)
      {
         RemoveDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index);
      }

      /// <summary>
      /// Removes the first one.
      /// </summary>
      internal void RemoveMutuallyDefined()
      {
         RemoveMutuallyDefinedAt(0);
      }

      /// <summary>
      /// Append guarded by IsNull; the last of the 25 add methods, all built the same way.
      /// </summary>
      internal XmlNode AddMutuallyDefined(an__35M newValue)
      {
         if (!newValue.IsNull())
         {
            // Text is the value's ToString().
            return AppendDomChild(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", newValue.ToString());
         }

         return null;
      }

      /// <summary>
      /// Insert guarded by IsNull.
      /// </summary>
      internal void InsertMutuallyDefinedAt(an__35M newValue, int index)
      {
         if (!newValue.IsNull())
         {
            InsertDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index, newValue.ToString());
         }
      }

      /// <summary>
      /// Replace, unguarded.
      /// </summary>
      internal void ReplaceMutuallyDefinedAt(an__35M newValue, int index)
      {
         ReplaceDomChildAt(NodeType.Element, "http://www.surescripts.com/messaging", "MutuallyDefined", index, newValue.ToString());
      }

      #endregion

      /// <summary>
      /// The n cp dp id collection.
      /// </summary>
      internal class NCPDPIDCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Write-only link to the owning object. The collection stores nothing else, so every
            // enumerator it hands out reads straight from that owner.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // The non-generic interface route returns the same typed enumerator, so code going
            // through IEnumerable gets items as object through IEnumerator.Current.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="NCPDPIDEnumerator"/>.
         /// </returns>
         internal NCPDPIDEnumerator GetEnumerator()
         {
            // A new enumerator per call, starting before the first item, so two walks never share
            // a position. If Parent was never set, the enumerator receives null here.
            return new NCPDPIDEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The n cp dp id enumerator.
      /// </summary>
      internal class NCPDPIDEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="NCPDPIDEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal NCPDPIDEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Starts at -1 so that the first MoveNext lands on index 0. Reading Current before any
            // MoveNext would ask GetNCPDPIDAt for index -1.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Fetches the value from the DOM on every read, building a new an__35M each time
               // instead of keeping one.
               return parent.GetNCPDPIDAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            // Increments before the test, so even a false result leaves nIndex one past the end;
            // each further call moves it on again.
            nIndex++;
            // Compares with the live count on every step. With one NCPDPID child, the first call
            // gives 0 < 1, true, and the second gives 1 < 1, false. Children added or removed
            // during a walk change where it stops.
            return nIndex < parent.NCPDPIDCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Back to -1, the same start the constructor sets, so the next MoveNext returns to
            // index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Forwards to the typed Current, so both views read the same index.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The file id collection.
      /// </summary>
      internal class FileIDCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for FileID enumeration, set once by SetCollectionParents.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same FileIDEnumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="FileIDEnumerator"/>.
         /// </returns>
         internal FileIDEnumerator GetEnumerator()
         {
            // New enumerator per call, each with its own index.
            return new FileIDEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The file id enumerator.
      /// </summary>
      internal class FileIDEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="FileIDEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal FileIDEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // -1 means "before the first FileID"; MoveNext must run before Current is read.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Re-reads the FileID at nIndex through the owner on every access.
               return parent.GetFileIDAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Live bound: with two FileID children, MoveNext returns true for nIndex 0 and 1, then
            // false at 2.
            return nIndex < parent.FileIDCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts the walk before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of the typed Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The state license number collection.
      /// </summary>
      internal class StateLicenseNumberCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for StateLicenseNumber enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="StateLicenseNumberEnumerator"/>.
         /// </returns>
         internal StateLicenseNumberEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new StateLicenseNumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The state license number enumerator.
      /// </summary>
      internal class StateLicenseNumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="StateLicenseNumberEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal StateLicenseNumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start position before the first child.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at the current index.
               return parent.GetStateLicenseNumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops once nIndex reaches the live StateLicenseNumber count.
            return nIndex < parent.StateLicenseNumberCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The medicare number collection.
      /// </summary>
      internal class MedicareNumberCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for MedicareNumber enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="MedicareNumberEnumerator"/>.
         /// </returns>
         internal MedicareNumberEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new MedicareNumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The medicare number enumerator.
      /// </summary>
      internal class MedicareNumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="MedicareNumberEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal MedicareNumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first MedicareNumber.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Reads the MedicareNumber at nIndex through the owner.
               return parent.GetMedicareNumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Bound re-read each step from MedicareNumberCount.
            return nIndex < parent.MedicareNumberCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The medicaid number collection.
      /// </summary>
      internal class MedicaidNumberCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for MedicaidNumber enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="MedicaidNumberEnumerator"/>.
         /// </returns>
         internal MedicaidNumberEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new MedicaidNumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The medicaid number enumerator.
      /// </summary>
      internal class MedicaidNumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="MedicaidNumberEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal MedicaidNumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first MedicaidNumber.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetMedicaidNumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live MedicaidNumber count.
            return nIndex < parent.MedicaidNumberCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The dentist license number collection.
      /// </summary>
      internal class DentistLicenseNumberCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for DentistLicenseNumber enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="DentistLicenseNumberEnumerator"/>.
         /// </returns>
         internal DentistLicenseNumberEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new DentistLicenseNumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The dentist license number enumerator.
      /// </summary>
      internal class DentistLicenseNumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="DentistLicenseNumberEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal DentistLicenseNumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first child.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetDentistLicenseNumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live DentistLicenseNumber count.
            return nIndex < parent.DentistLicenseNumberCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The up in collection.
      /// </summary>
      internal class UPINCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for UPIN enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="UPINEnumerator"/>.
         /// </returns>
         internal UPINEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new UPINEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The up in enumerator.
      /// </summary>
      internal class UPINEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="UPINEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal UPINEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first UPIN.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetUPINAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live UPIN count.
            return nIndex < parent.UPINCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The facility id collection.
      /// </summary>
      internal class FacilityIDCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for FacilityID enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="FacilityIDEnumerator"/>.
         /// </returns>
         internal FacilityIDEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new FacilityIDEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The facility id enumerator.
      /// </summary>
      internal class FacilityIDEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="FacilityIDEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal FacilityIDEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first FacilityID.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetFacilityIDAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live FacilityID count.
            return nIndex < parent.FacilityIDCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The ppo number collection.
      /// </summary>
      internal class PPONumberCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for PPONumber enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="PPONumberEnumerator"/>.
         /// </returns>
         internal PPONumberEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new PPONumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The ppo number enumerator.
      /// </summary>
      internal class PPONumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="PPONumberEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal PPONumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first PPONumber.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetPPONumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live PPONumber count.
            return nIndex < parent.PPONumberCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The payer id collection.
      /// </summary>
      internal class PayerIDCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for PayerID enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="PayerIDEnumerator"/>.
         /// </returns>
         internal PayerIDEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new PayerIDEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The payer id enumerator.
      /// </summary>
      internal class PayerIDEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="PayerIDEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal PayerIDEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first PayerID.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetPayerIDAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live PayerID count.
            return nIndex < parent.PayerIDCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The processor identification number collection.
      /// </summary>
      internal class ProcessorIdentificationNumberCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for ProcessorIdentificationNumber enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="ProcessorIdentificationNumberEnumerator"/>.
         /// </returns>
         internal ProcessorIdentificationNumberEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new ProcessorIdentificationNumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The processor identification number enumerator.
      /// </summary>
      internal class ProcessorIdentificationNumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="ProcessorIdentificationNumberEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal ProcessorIdentificationNumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first child.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetProcessorIdentificationNumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live ProcessorIdentificationNumber count.
            return nIndex < parent.ProcessorIdentificationNumberCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The bin location number collection.
      /// </summary>
      internal class BINLocationNumberCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for BINLocationNumber enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="BINLocationNumberEnumerator"/>.
         /// </returns>
         internal BINLocationNumberEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new BINLocationNumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The bin location number enumerator.
      /// </summary>
      internal class BINLocationNumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="BINLocationNumberEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal BINLocationNumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first child.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetBINLocationNumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live BINLocationNumber count.
            return nIndex < parent.BINLocationNumberCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The commercial collection.
      /// </summary>
      internal class CommercialCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for Commercial enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="CommercialEnumerator"/>.
         /// </returns>
         internal CommercialEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new CommercialEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The commercial enumerator.
      /// </summary>
      internal class CommercialEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="CommercialEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal CommercialEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first Commercial.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetCommercialAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live Commercial count.
            return nIndex < parent.CommercialCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The medical record identification number ehr collection.
      /// </summary>
      internal class MedicalRecordIdentificationNumberEHRCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for MedicalRecordIdentificationNumberEHR enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="MedicalRecordIdentificationNumberEHREnumerator"/>.
         /// </returns>
         internal MedicalRecordIdentificationNumberEHREnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new MedicalRecordIdentificationNumberEHREnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The medical record identification number ehr enumerator.
      /// </summary>
      internal class MedicalRecordIdentificationNumberEHREnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="MedicalRecordIdentificationNumberEHREnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal MedicalRecordIdentificationNumberEHREnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first child.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetMedicalRecordIdentificationNumberEHRAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live count for this name.
            return nIndex < parent.MedicalRecordIdentificationNumberEHRCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The patient account number collection.
      /// </summary>
      internal class PatientAccountNumberCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for PatientAccountNumber enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="PatientAccountNumberEnumerator"/>.
         /// </returns>
         internal PatientAccountNumberEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new PatientAccountNumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The patient account number enumerator.
      /// </summary>
      internal class PatientAccountNumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="PatientAccountNumberEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal PatientAccountNumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first child.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetPatientAccountNumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live PatientAccountNumber count.
            return nIndex < parent.PatientAccountNumberCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// Enumerable wrapper over the DEANumber children of its parent. It holds only the parent
      /// link and creates a DEANumberEnumerator on request.
      /// </summary>
      internal class DEANumberCollection : IEnumerable
      {
         /// <summary>
         /// Write-only; SetCollectionParents is its only setter in this class.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// Non-generic route to the same DEANumberEnumerator; items come out as object.
         /// </summary>
         IEnumerator IEnumerable.GetEnumerator()
         {
            return GetEnumerator();
         }

         /// <summary>
         /// New enumerator per call, positioned before the first DEANumber.
         /// </summary>
         internal DEANumberEnumerator GetEnumerator()
         {
            return new DEANumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// Index-based walk over DEANumber children that reads each value through the parent, so the
      /// DOM is queried on every step.
      /// </summary>
      internal class DEANumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Takes the owner whose DEANumber children are walked; a null owner would fail on the
         /// first MoveNext.
         /// </summary>
         internal DEANumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // -1 is the position before index 0.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetDEANumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// Advances, then tests against the live DEANumberCount. For example, with three children
         /// it returns true for indexes 0, 1 and 2, then false at 3.
         /// </summary>
         public bool MoveNext()
         {
            nIndex++;
            return nIndex < parent.DEANumberCount;
         }

         /// <summary>
         /// Returns to the start so the walk can run again.
         /// </summary>
         public void Reset()
         {
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// Enumerable wrapper over HIN children, linked to its owner only through Parent.
      /// </summary>
      internal class HINCollection : IEnumerable
      {
         /// <summary>
         /// Write-only parent link, set by SetCollectionParents.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// Non-generic route to the same HINEnumerator.
         /// </summary>
         IEnumerator IEnumerable.GetEnumerator()
         {
            return GetEnumerator();
         }

         /// <summary>
         /// New enumerator per call.
         /// </summary>
         internal HINEnumerator GetEnumerator()
         {
            return new HINEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// Index-based walk over HIN children that reads through the owner at each step.
      /// </summary>
      internal class HINEnumerator : IEnumerator
      {
         /// <summary>
         /// The owner passed here supplies both HINCount and the values.
         /// </summary>
         internal HINEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first HIN.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetHINAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// Increment, then compare with the live count; the count is re-read on every call.
         /// </summary>
         public bool MoveNext()
         {
            nIndex++;
            // With no HIN children, the first call tests 0 < 0 and returns false at once.
            return nIndex < parent.HINCount;
         }

         /// <summary>
         /// Restarts before index 0.
         /// </summary>
         public void Reset()
         {
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// Enumerable wrapper over IndividualPolicyNumber children, linked through Parent.
      /// </summary>
      internal class IndividualPolicyNumberCollection : IEnumerable
      {
         /// <summary>
         /// Write-only parent link, set by SetCollectionParents.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// Non-generic route to the same typed enumerator.
         /// </summary>
         IEnumerator IEnumerable.GetEnumerator()
         {
            return GetEnumerator();
         }

         /// <summary>
         /// New enumerator per call.
         /// </summary>
         internal IndividualPolicyNumberEnumerator GetEnumerator()
         {
            return new IndividualPolicyNumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// Index-based walk over IndividualPolicyNumber children, reading through the owner.
      /// </summary>
      internal class IndividualPolicyNumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Keeps the owner for the counts and values.
         /// </summary>
         internal IndividualPolicyNumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first child.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetIndividualPolicyNumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// Advances and compares with the live IndividualPolicyNumberCount.
         /// </summary>
         public bool MoveNext()
         {
            nIndex++;
            return nIndex < parent.IndividualPolicyNumberCount;
         }

         /// <summary>
         /// Restarts before index 0.
         /// </summary>
         public void Reset()
         {
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The secondary coverage collection.
      /// </summary>
      internal class SecondaryCoverageCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for SecondaryCoverage enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="SecondaryCoverageEnumerator"/>.
         /// </returns>
         internal SecondaryCoverageEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new SecondaryCoverageEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The secondary coverage enumerator.
      /// </summary>
      internal class SecondaryCoverageEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="SecondaryCoverageEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal SecondaryCoverageEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first SecondaryCoverage.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetSecondaryCoverageAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live SecondaryCoverage count.
            return nIndex < parent.SecondaryCoverageCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The nai c code collection.
      /// </summary>
      internal class NAICCodeCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for NAICCode enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="NAICCodeEnumerator"/>.
         /// </returns>
         internal NAICCodeEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new NAICCodeEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The nai c code enumerator.
      /// </summary>
      internal class NAICCodeEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="NAICCodeEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal NAICCodeEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first NAICCode.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetNAICCodeAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live NAICCode count.
            return nIndex < parent.NAICCodeCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The promotion number collection.
      /// </summary>
      internal class PromotionNumberCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for PromotionNumber enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="PromotionNumberEnumerator"/>.
         /// </returns>
         internal PromotionNumberEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new PromotionNumberEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The promotion number enumerator.
      /// </summary>
      internal class PromotionNumberEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="PromotionNumberEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal PromotionNumberEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first PromotionNumber.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetPromotionNumberAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live PromotionNumber count.
            return nIndex < parent.PromotionNumberCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The social security collection.
      /// </summary>
      internal class SocialSecurityCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for SocialSecurity enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="SocialSecurityEnumerator"/>.
         /// </returns>
         internal SocialSecurityEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new SocialSecurityEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The social security enumerator.
      /// </summary>
      internal class SocialSecurityEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="SocialSecurityEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal SocialSecurityEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first SocialSecurity.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetSocialSecurityAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live SocialSecurity count.
            return nIndex < parent.SocialSecurityCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The npi collection.
      /// </summary>
      internal class NPICollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for NPI enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="NPIEnumerator"/>.
         /// </returns>
         internal NPIEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new NPIEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The npi enumerator.
      /// </summary>
      internal class NPIEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="NPIEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal NPIEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first NPI.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetNPIAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live NPI count.
            return nIndex < parent.NPICount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The prior authorization collection.
      /// </summary>
      internal class PriorAuthorizationCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for PriorAuthorization enumeration.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="PriorAuthorizationEnumerator"/>.
         /// </returns>
         internal PriorAuthorizationEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new PriorAuthorizationEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The prior authorization enumerator.
      /// </summary>
      internal class PriorAuthorizationEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="PriorAuthorizationEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal PriorAuthorizationEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first PriorAuthorization.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex.
               return parent.GetPriorAuthorizationAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live PriorAuthorization count.
            return nIndex < parent.PriorAuthorizationCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The mutually defined collection.
      /// </summary>
      internal class MutuallyDefinedCollection : IEnumerable
      {
         /// <summary>
         /// Sets the parent.
         /// </summary>
         internal OptionalProviderIDType Parent
         {
            // Parent link for MutuallyDefined enumeration, the last of the 25 collections.
            set
            {
               parent = value;
            }
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="IEnumerator"/>.
         /// </returns>
         IEnumerator IEnumerable.GetEnumerator()
         {
            // Interface route to the same typed enumerator.
            return GetEnumerator();
         }

         /// <summary>
         /// The get enumerator.
         /// </summary>
         /// <returns>
         /// The <see cref="MutuallyDefinedEnumerator"/>.
         /// </returns>
         internal MutuallyDefinedEnumerator GetEnumerator()
         {
            // Fresh enumerator per call.
            return new MutuallyDefinedEnumerator(parent);
         }

         #region Member Variables

         /// <summary>
         /// The parent.
         /// </summary>
         private OptionalProviderIDType parent;

         #endregion
      }

      /// <summary>
      /// The mutually defined enumerator.
      /// </summary>
      internal class MutuallyDefinedEnumerator : IEnumerator
      {
         /// <summary>
         /// Initializes a new instance of the <see cref="MutuallyDefinedEnumerator"/> class.
         /// </summary>
         /// <param name="par">
         /// The par.
         /// </param>
         internal MutuallyDefinedEnumerator(OptionalProviderIDType par)
         {
            parent = par;
            // Start before the first MutuallyDefined.
            nIndex = -1;
         }

         /// <summary>
         /// Gets the current.
         /// </summary>
         internal an__35M Current
         {
            get
            {
               // Value read anew at nIndex through GetMutuallyDefinedAt.
               return parent.GetMutuallyDefinedAt(nIndex);
            }
         }

         #region Public Methods and Operators

         /// <summary>
         /// The move next.
         /// </summary>
         /// <returns>
         /// The <see cref="bool"/>.
         /// </returns>
         public bool MoveNext()
         {
            nIndex++;
            // Stops at the live MutuallyDefined count: with one child, true at index 0 and false
            // at 1.
            return nIndex < parent.MutuallyDefinedCount;
         }

         /// <summary>
         /// The reset.
         /// </summary>
         public void Reset()
         {
            // Restarts before index 0.
            nIndex = -1;
         }

         #endregion

         /// <summary>
         /// Gets the current.
         /// </summary>
         object IEnumerator.Current
         {
            get
            {
               // Object view of Current, the same value the typed property returns.
               return Current;
            }
         }

         #region Member Variables

         /// <summary>
         /// The n index.
         /// </summary>
         private int nIndex;

         /// <summary>
         /// The parent.
         /// </summary>
         private readonly OptionalProviderIDType parent;

         #endregion
      }
   }
}
