/*
 * Wraps one XML element in the urn:astm-org:CCR namespace and exposes fourteen groups of named
 * child elements through typed accessors. No child value is stored in a field: every count, get,
 * insert, replace and remove goes back to base-class DOM helpers, passing the namespace and the
 * group's local name each time. Complex children come back as a new wrapper object built on each
 * call (CodedDescriptionType, ActorReferenceType, ReactionType, IDType, MeasureType or
 * InstructionType), while BrandName and SeriesNumber come back as SchemaString text. Every
 * constructor links the nested collection fields back to the instance, so their enumerators can
 * walk the groups by index through these same accessors. AdjustPrefix visits each group in a fixed
 * order, adjusts each child and recurses into its wrapper, and then hands over to the base class.
 */
using System;
using System.Collections;
using System.Xml;
using System.Xml.Serialization;
using GalraNo.Hie.Discrete.Parsing.Utils;
using GalraNo.Hie.Discrete.Parsing.Utils.Xml;

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
    internal class OrderRxHistoryType : CCRCodedDataObjectType
    {
		/// <summary>
		/// One enumerable field per child group. None of them holds items; each keeps only a parent
		/// reference set by SetCollectionParents, so what it yields always follows the element's
		/// current children. C# runs field initializers before the base constructor call, so these
		/// objects already exist when a constructor body links them.
		/// </summary>
		internal FulfillmentMethodCollection MyFulfillmentMethods = new FulfillmentMethodCollection();
		internal ProviderCollection MyProviders = new ProviderCollection();
		internal LocationCollection MyLocations = new LocationCollection();
		internal ReactionCollection MyReactions = new ReactionCollection();
		internal ProductNameCollection MyProductNames = new ProductNameCollection();
		internal BrandNameCollection MyBrandNames = new BrandNameCollection();
		internal ManufacturerCollection MyManufacturers = new ManufacturerCollection();
		internal IDsCollection MyIDss = new IDsCollection();
		internal StrengthCollection MyStrengths = new StrengthCollection();
		internal FormCollection MyForms = new FormCollection();
		internal ConcentrationCollection MyConcentrations = new ConcentrationCollection();
		internal QuantityCollection MyQuantitys = new QuantityCollection();
		internal LabelInstructionsCollection MyLabelInstructionss = new LabelInstructionsCollection();
		internal SeriesNumberCollection MySeriesNumbers = new SeriesNumberCollection();

		#region Constructors

        /// <summary>
        /// Each of the four constructors passes its argument to the matching base constructor and
        /// then links the collections. Any new constructor must also call SetCollectionParents.
        /// Otherwise a collection's enumerator gets a null parent, and its first MoveNext throws
        /// NullReferenceException when it reads the count.
        /// </summary>
        internal OrderRxHistoryType(XmlDocument doc) : base(doc)
        {
            SetCollectionParents();
        }

		/// <summary>
		/// Wraps an existing XmlNode. The collections are linked the same way as in the other
		/// constructors.
		/// </summary>
		internal OrderRxHistoryType(XmlNode node) : base(node)
		{
            SetCollectionParents();
		}

        /// <summary>
        /// Takes the library's own Node type. Apart from the base call, it is the same as the
        /// XmlNode overload.
        /// </summary>
        internal OrderRxHistoryType(Node node) : base(node)
        {
            SetCollectionParents();
        }

        /// <summary>
        /// Passes the namespace URI, prefix and local name to the base constructor together with
        /// the Document, then links the collections as the other constructors do.
        /// </summary>
        internal OrderRxHistoryType(Document doc, string namespaceURI, string prefix, string name) : base(doc, namespaceURI, prefix, name)
		{
            SetCollectionParents();
		}

		#endregion Constructors

		#region FixPrefix

		/// <summary>
		/// Adjusts prefixes on every child group and then on this element itself. Each group uses
		/// the same loop shape. For each matching child, InternalAdjustPrefix runs on it, and then,
		/// except for the two text-only groups, a wrapper of the child's own type is built so that
		/// its AdjustPrefix can reach deeper descendants.
		/// </summary>
		internal override void AdjustPrefix()
		{
			// The loop starts at the first CCR FulfillmentMethod child and advances from the
			// previous node until the helper returns null. When there are no matches, the body
			// never runs.
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "FulfillmentMethod");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "FulfillmentMethod", tnode))
			{
				// The flag is true for every child in every group. The child itself is adjusted
				// before its wrapper recurses into the child's descendants.
				InternalAdjustPrefix(tnode, true);
				// A fresh CodedDescriptionType is built only to reach that type's AdjustPrefix. It
				// is dropped after the call, so nothing about it outlives the loop.
				var tempObj = new CodedDescriptionType(tnode);
				tempObj.AdjustPrefix();
			}
			// Provider, Location and Manufacturer all recurse through ActorReferenceType, the same
			// type their getters return.
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Provider");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Provider", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new ActorReferenceType(tnode);
				tempObj.AdjustPrefix();
			}
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Location");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Location", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new ActorReferenceType(tnode);
				tempObj.AdjustPrefix();
			}
			// Reaction is a repeating group. Every Reaction child is visited in sibling order and
			// recursed through ReactionType.
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Reaction");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Reaction", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new ReactionType(tnode);
				tempObj.AdjustPrefix();
			}
			// ProductName recurses through CodedDescriptionType, like FulfillmentMethod and Form.
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ProductName");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ProductName", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new CodedDescriptionType(tnode);
				tempObj.AdjustPrefix();
			}
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "BrandName");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "BrandName", tnode))
			{
				// BrandName is a text-valued group with no wrapper type. Only the element itself
				// is adjusted; there is no call into its content.
				InternalAdjustPrefix(tnode, true);
			}
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Manufacturer");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Manufacturer", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new ActorReferenceType(tnode);
				tempObj.AdjustPrefix();
			}
			// Every IDs child recurses through IDType.
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "IDs");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "IDs", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new IDType(tnode);
				tempObj.AdjustPrefix();
			}
			// Strength, Concentration and Quantity all recurse through MeasureType.
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Strength");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Strength", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new MeasureType(tnode);
				tempObj.AdjustPrefix();
			}
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Form");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Form", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new CodedDescriptionType(tnode);
				tempObj.AdjustPrefix();
			}
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Concentration");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Concentration", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new MeasureType(tnode);
				tempObj.AdjustPrefix();
			}
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Quantity");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Quantity", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new MeasureType(tnode);
				tempObj.AdjustPrefix();
			}
			// LabelInstructions children recurse through InstructionType.
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "LabelInstructions");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "LabelInstructions", tnode))
			{
				InternalAdjustPrefix(tnode, true);
				var tempObj = new InstructionType(tnode);
				tempObj.AdjustPrefix();
			}
			for (var tnode = GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber");
				 tnode != null;
				 tnode = GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", tnode))
			{
				// SeriesNumber is treated like BrandName: the element is adjusted and not recursed
				// into.
				InternalAdjustPrefix(tnode, true);
			}

			// The base call comes last, after all fourteen groups. Groups are handled in the fixed
			// order of this method, not in the order their elements appear in the document.
			base.AdjustPrefix();
		}

		#endregion FixPrefix

		/// <summary>
		/// Gives each of the fourteen collections this instance as its parent. The Parent setters
		/// only store the reference, so calling this again simply relinks them. Enumerators read
		/// the parent at creation time, so any enumerator made before this runs would hold null.
		/// </summary>
		private void SetCollectionParents()
		{
          	MyFulfillmentMethods.Parent = this;
          	MyProviders.Parent = this;
          	MyLocations.Parent = this;
          	MyReactions.Parent = this;
          	MyProductNames.Parent = this;
          	MyBrandNames.Parent = this;
          	MyManufacturers.Parent = this;
          	MyIDss.Parent = this;
          	MyStrengths.Parent = this;
          	MyForms.Parent = this;
          	MyConcentrations.Parent = this;
          	MyQuantitys.Parent = this;
          	MyLabelInstructionss.Parent = this;
          	MySeriesNumbers.Parent = this;
        }

		/// <summary>
		/// FulfillmentMethod is reported as optional with at most one element. These constants are
		/// only reported: nothing in this class reads them before adding, so staying within the
		/// limit is up to the caller, who can compare FulfillmentMethodCount with
		/// FulfillmentMethodMaxCount.
		/// </summary>
		internal static int FulfillmentMethodMinCount
		{
			get { return 0; }
		}

		internal static int FulfillmentMethodMaxCount
		{
			get { return 1; }
		}

		/// <summary>
		/// Re-queried on every read with nothing cached, so the value reflects an Add or Remove
		/// made just before.
		/// </summary>
		internal int FulfillmentMethodCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "FulfillmentMethod"); }
		}

		/// <summary>
		/// Same result as GetFulfillmentMethod() and GetFulfillmentMethodAt(0). When no
		/// FulfillmentMethod exists, index 0 is out of range and the outcome depends on
		/// GetDomChildAt, so guard with HasFulfillmentMethod first.
		/// </summary>
		internal CodedDescriptionType FulfillmentMethod
		{
			get { return GetFulfillmentMethodAt(0); }
		}

		/// <summary>
		/// The method forms of the min and max counts return the same constants as the static
		/// properties above.
		/// </summary>
		internal static int GetFulfillmentMethodMinCount()
		{
			return 0;
		}

		internal static int GetFulfillmentMethodMaxCount()
		{
			return 1;
		}

		/// <summary>
		/// Same query as the FulfillmentMethodCount property; either can be used.
		/// </summary>
		internal int GetFulfillmentMethodCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "FulfillmentMethod");
		}

		/// <summary>
		/// Presence test for the group. It is the usual guard before reading index 0 through the
		/// singular property or getter.
		/// </summary>
		internal bool HasFulfillmentMethod()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "FulfillmentMethod");
		}

		/// <summary>
		/// Creates a FulfillmentMethod element in the CCR namespace through the owner document,
		/// with no prefix. XmlDocument.CreateElement returns an element with no parent, so the
		/// document is unchanged until the result is passed to AddFulfillmentMethod,
		/// InsertFulfillmentMethodAt or ReplaceFulfillmentMethodAt.
		/// </summary>
		internal CodedDescriptionType NewFulfillmentMethod()
		{
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("FulfillmentMethod", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// The index is passed to the helper together with the FulfillmentMethod name, so it counts
		/// within this group. A new CodedDescriptionType is built on every call, so two calls for
		/// the same index return two distinct wrapper objects.
		/// </summary>
		internal CodedDescriptionType GetFulfillmentMethodAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "FulfillmentMethod", index));
		}

		/// <summary>
		/// Cursor walk: start here, read each node with GetFulfillmentMethodValueAtCursor, and
		/// advance by passing the current node to GetAdvancedFulfillmentMethodCursor until null
		/// comes back. This avoids re-indexing from the start on each step, as the enumerators do.
		/// </summary>
		internal XmlNode GetStartingFulfillmentMethodCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "FulfillmentMethod");
		}

		internal XmlNode GetAdvancedFulfillmentMethodCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "FulfillmentMethod", curNode);
		}

		/// <summary>
		/// A null cursor means the walk has ended. Reading it throws XmlException("Out of range"),
		/// so read only while the cursor is non-null.
		/// </summary>
		internal CodedDescriptionType GetFulfillmentMethodValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetFulfillmentMethod()
		{
			return GetFulfillmentMethodAt(0);
		}

		internal void RemoveFulfillmentMethodAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "FulfillmentMethod", index);
		}

		/// <summary>
		/// Removes index 0 only. With the schema maximum of one this clears the group, but a node
		/// holding two FulfillmentMethod children keeps the second. The repeating groups below use
		/// a loop instead.
		/// </summary>
		internal void RemoveFulfillmentMethod()
		{
			RemoveFulfillmentMethodAt(0);
		}

		/// <summary>
		/// Appends newValue under the FulfillmentMethod name in the CCR namespace. The count is not
		/// checked, so adding to a node that already has one leaves FulfillmentMethodCount at 2.
		/// </summary>
		internal void AddFulfillmentMethod(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "FulfillmentMethod", newValue);
		}

		/// <summary>
		/// The index has the same in-group meaning as in GetFulfillmentMethodAt.
		/// </summary>
		internal void InsertFulfillmentMethodAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "FulfillmentMethod", index, newValue);
		}

		/// <summary>
		/// Replaces the FulfillmentMethod at index with newValue. The index counts within the
		/// group, as for the getters.
		/// </summary>
		internal void ReplaceFulfillmentMethodAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "FulfillmentMethod", index, newValue);
		}

		/// <summary>
		/// Provider follows the FulfillmentMethod pattern with ActorReferenceType values: reported
		/// minimum 0, maximum 1.
		/// </summary>
		internal static int ProviderMinCount
		{
			get { return 0; }
		}

		internal static int ProviderMaxCount
		{
			get { return 1; }
		}

		internal int ProviderCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Provider"); }
		}

		/// <summary>
		/// Index 0 of the Provider group; check HasProvider before reading on a node that may have
		/// none.
		/// </summary>
		internal ActorReferenceType Provider
		{
			get { return GetProviderAt(0); }
		}

		internal static int GetProviderMinCount()
		{
			return 0;
		}

		internal static int GetProviderMaxCount()
		{
			return 1;
		}

		internal int GetProviderCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Provider");
		}

		internal bool HasProvider()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Provider");
		}

		/// <summary>
		/// Creates a detached Provider element. It only enters the tree through AddProvider,
		/// InsertProviderAt or ReplaceProviderAt.
		/// </summary>
		internal ActorReferenceType NewProvider()
		{
			return new ActorReferenceType(domNode.OwnerDocument.CreateElement("Provider", "urn:astm-org:CCR"));
		}

		internal ActorReferenceType GetProviderAt(int index)
		{
			return new ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Provider", index));
		}

		internal XmlNode GetStartingProviderCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Provider");
		}

		internal XmlNode GetAdvancedProviderCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Provider", curNode);
		}

		/// <summary>
		/// Throws XmlException("Out of range") for a null cursor, the value
		/// GetAdvancedProviderCursor returns after the last Provider.
		/// </summary>
		internal ActorReferenceType GetProviderValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new ActorReferenceType(curNode);
		}

		internal ActorReferenceType GetProvider()
		{
			return GetProviderAt(0);
		}

		internal void RemoveProviderAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Provider", index);
		}

		/// <summary>
		/// Removes only the first Provider. For example, with two Provider children read from
		/// input, one is still present afterwards and HasProvider stays true.
		/// </summary>
		internal void RemoveProvider()
		{
			RemoveProviderAt(0);
		}

		internal void AddProvider(ActorReferenceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Provider", newValue);
		}

		internal void InsertProviderAt(ActorReferenceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Provider", index, newValue);
		}

		internal void ReplaceProviderAt(ActorReferenceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Provider", index, newValue);
		}

		/// <summary>
		/// Location is another optional single ActorReferenceType group, with the same accessor set
		/// as Provider.
		/// </summary>
		internal static int LocationMinCount
		{
			get { return 0; }
		}

		internal static int LocationMaxCount
		{
			get { return 1; }
		}

		internal int LocationCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Location"); }
		}

		internal ActorReferenceType Location
		{
			// Index 0 of the Location group; with no Location present, the result depends on
			// GetDomChildAt.
			get { return GetLocationAt(0); }
		}

		internal static int GetLocationMinCount()
		{
			return 0;
		}

		internal static int GetLocationMaxCount()
		{
			return 1;
		}

		internal int GetLocationCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Location");
		}

		internal bool HasLocation()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Location");
		}

		/// <summary>
		/// The new element is named Location in the CCR namespace. Until it is added it has no
		/// parent, so LocationCount does not change.
		/// </summary>
		internal ActorReferenceType NewLocation()
		{
			return new ActorReferenceType(domNode.OwnerDocument.CreateElement("Location", "urn:astm-org:CCR"));
		}

		internal ActorReferenceType GetLocationAt(int index)
		{
			return new ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Location", index));
		}

		internal XmlNode GetStartingLocationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Location");
		}

		internal XmlNode GetAdvancedLocationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Location", curNode);
		}

		internal ActorReferenceType GetLocationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new ActorReferenceType(curNode);
		}

		internal ActorReferenceType GetLocation()
		{
			return GetLocationAt(0);
		}

		internal void RemoveLocationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Location", index);
		}

		internal void RemoveLocation()
		{
			// Single-removal form: only index 0 goes, unlike RemoveReaction and the other
			// repeating-group removers.
			RemoveLocationAt(0);
		}

		internal void AddLocation(ActorReferenceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Location", newValue);
		}

		internal void InsertLocationAt(ActorReferenceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Location", index, newValue);
		}

		internal void ReplaceLocationAt(ActorReferenceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Location", index, newValue);
		}

		/// <summary>
		/// Reaction is a repeating group. Its maximum is reported as Int32.MaxValue, the largest
		/// int, so in practice there is no upper limit.
		/// </summary>
		internal static int ReactionMinCount
		{
			get { return 0; }
		}

		internal static int ReactionMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int ReactionCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Reaction"); }
		}

		/// <summary>
		/// Returns only the first of possibly many Reaction children. Use ReactionCount with
		/// GetReactionAt, the cursor pair, or MyReactions to see the rest.
		/// </summary>
		internal ReactionType Reaction
		{
			get { return GetReactionAt(0); }
		}

		internal static int GetReactionMinCount()
		{
			return 0;
		}

		internal static int GetReactionMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetReactionCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Reaction");
		}

		internal bool HasReaction()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Reaction");
		}

		internal ReactionType NewReaction()
		{
			return new ReactionType(domNode.OwnerDocument.CreateElement("Reaction", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Valid indexes run from 0 to ReactionCount - 1, in sibling order within the Reaction
		/// group.
		/// </summary>
		internal ReactionType GetReactionAt(int index)
		{
			return new ReactionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Reaction", index));
		}

		internal XmlNode GetStartingReactionCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Reaction");
		}

		/// <summary>
		/// Passing the current Reaction node returns the next Reaction sibling, or null after the
		/// last one.
		/// </summary>
		internal XmlNode GetAdvancedReactionCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Reaction", curNode);
		}

		internal ReactionType GetReactionValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new ReactionType(curNode);
		}

		internal ReactionType GetReaction()
		{
			return GetReactionAt(0);
		}

		internal void RemoveReactionAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Reaction", index);
		}

		/// <summary>
		/// Removes every Reaction by deleting index 0 until none remain. For example, with three
		/// Reactions the loop runs three times (3 → 2 → 1 → 0), and then HasReaction returns false.
		/// On a node with none, the loop body never runs.
		/// </summary>
		internal void RemoveReaction()
		{
			while (HasReaction())
				RemoveReactionAt(0);
		}

		/// <summary>
		/// Appends one more Reaction. Because the group is repeating, repeated calls simply grow
		/// ReactionCount.
		/// </summary>
		internal void AddReaction(ReactionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Reaction", newValue);
		}

		internal void InsertReactionAt(ReactionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Reaction", index, newValue);
		}

		internal void ReplaceReactionAt(ReactionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Reaction", index, newValue);
		}

		/// <summary>
		/// ProductName is optional and single, with CodedDescriptionType values, as
		/// FulfillmentMethod is.
		/// </summary>
		internal static int ProductNameMinCount
		{
			get { return 0; }
		}

		internal static int ProductNameMaxCount
		{
			get { return 1; }
		}

		internal int ProductNameCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ProductName"); }
		}

		/// <summary>
		/// Index 0 of the ProductName group, re-wrapped on every read.
		/// </summary>
		internal CodedDescriptionType ProductName
		{
			get { return GetProductNameAt(0); }
		}

		internal static int GetProductNameMinCount()
		{
			return 0;
		}

		internal static int GetProductNameMaxCount()
		{
			return 1;
		}

		internal int GetProductNameCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "ProductName");
		}

		internal bool HasProductName()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "ProductName");
		}

		/// <summary>
		/// Creates a detached ProductName element in the CCR namespace. Fill it in, then pass it to
		/// AddProductName or InsertProductNameAt.
		/// </summary>
		internal CodedDescriptionType NewProductName()
		{
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("ProductName", "urn:astm-org:CCR"));
		}

		internal CodedDescriptionType GetProductNameAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ProductName", index));
		}

		internal XmlNode GetStartingProductNameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "ProductName");
		}

		internal XmlNode GetAdvancedProductNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "ProductName", curNode);
		}

		internal CodedDescriptionType GetProductNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetProductName()
		{
			return GetProductNameAt(0);
		}

		internal void RemoveProductNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "ProductName", index);
		}

		internal void RemoveProductName()
		{
			// Only index 0 is removed, matching the reported maximum of one.
			RemoveProductNameAt(0);
		}

		internal void AddProductName(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "ProductName", newValue);
		}

		internal void InsertProductNameAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "ProductName", index, newValue);
		}

		internal void ReplaceProductNameAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "ProductName", index, newValue);
		}

		/// <summary>
		/// BrandName is a text-valued, optional single group. Its values are SchemaString rather
		/// than wrapper objects.
		/// </summary>
		internal static int BrandNameMinCount
		{
			get { return 0; }
		}

		internal static int BrandNameMaxCount
		{
			get { return 1; }
		}

		internal int BrandNameCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "BrandName"); }
		}

		/// <summary>
		/// Returns the text of the first BrandName as a SchemaString, read through GetBrandNameAt.
		/// </summary>
		internal SchemaString BrandName
		{
			get { return GetBrandNameAt(0); }
		}

		internal static int GetBrandNameMinCount()
		{
			return 0;
		}

		internal static int GetBrandNameMaxCount()
		{
			return 1;
		}

		internal int GetBrandNameCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "BrandName");
		}

		internal bool HasBrandName()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "BrandName");
		}

		/// <summary>
		/// Returns a SchemaString built by its parameterless constructor and creates no DOM node.
		/// The value reaches the document only through AddBrandName, InsertBrandNameAt or
		/// ReplaceBrandNameAt.
		/// </summary>
		internal SchemaString NewBrandName()
		{
			return new SchemaString();
		}

		/// <summary>
		/// Reads the element's text through Node.GetDomNodeValue, while the cursor reader below
		/// uses curNode.InnerText. A change to how BrandName text is read has to cover both paths.
		/// </summary>
		internal SchemaString GetBrandNameAt(int index)
		{
			return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "BrandName", index)));
		}

		internal XmlNode GetStartingBrandNameCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "BrandName");
		}

		internal XmlNode GetAdvancedBrandNameCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "BrandName", curNode);
		}

		/// <summary>
		/// Null cursor throws XmlException("Out of range"). Otherwise it returns the node's
		/// InnerText wrapped in a SchemaString.
		/// </summary>
		internal SchemaString GetBrandNameValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetBrandName()
		{
			return GetBrandNameAt(0);
		}

		internal void RemoveBrandNameAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "BrandName", index);
		}

		internal void RemoveBrandName()
		{
			// Removes only the first BrandName element.
			RemoveBrandNameAt(0);
		}

		/// <summary>
		/// Does nothing when newValue.IsNull() is true, so passing a null value leaves
		/// BrandNameCount unchanged and raises no error. Otherwise newValue.ToString() becomes the
		/// new element's text.
		/// </summary>
		internal void AddBrandName(SchemaString newValue)
		{
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "BrandName", newValue.ToString());
		}

		/// <summary>
		/// Same null skip as AddBrandName. The index counts within the BrandName group.
		/// </summary>
		internal void InsertBrandNameAt(SchemaString newValue, int index)
		{
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "BrandName", index, newValue.ToString());
		}

		/// <summary>
		/// Writes newValue.ToString() into the BrandName at index.
		/// </summary>
		internal void ReplaceBrandNameAt(SchemaString newValue, int index)
		{
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "BrandName", index, newValue.ToString());
		}

		/// <summary>
		/// Manufacturer is the third ActorReferenceType group, optional and single like Provider
		/// and Location.
		/// </summary>
		internal static int ManufacturerMinCount
		{
			get { return 0; }
		}

		internal static int ManufacturerMaxCount
		{
			get { return 1; }
		}

		internal int ManufacturerCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Manufacturer"); }
		}

		internal ActorReferenceType Manufacturer
		{
			// Index 0 of the Manufacturer group; use HasManufacturer as the guard.
			get { return GetManufacturerAt(0); }
		}

		internal static int GetManufacturerMinCount()
		{
			return 0;
		}

		internal static int GetManufacturerMaxCount()
		{
			return 1;
		}

		internal int GetManufacturerCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Manufacturer");
		}

		internal bool HasManufacturer()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Manufacturer");
		}

		/// <summary>
		/// Creates a detached Manufacturer element; nothing in the tree changes until it is added.
		/// </summary>
		internal ActorReferenceType NewManufacturer()
		{
			return new ActorReferenceType(domNode.OwnerDocument.CreateElement("Manufacturer", "urn:astm-org:CCR"));
		}

		internal ActorReferenceType GetManufacturerAt(int index)
		{
			return new ActorReferenceType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Manufacturer", index));
		}

		internal XmlNode GetStartingManufacturerCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Manufacturer");
		}

		internal XmlNode GetAdvancedManufacturerCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Manufacturer", curNode);
		}

		internal ActorReferenceType GetManufacturerValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new ActorReferenceType(curNode);
		}

		internal ActorReferenceType GetManufacturer()
		{
			return GetManufacturerAt(0);
		}

		internal void RemoveManufacturerAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Manufacturer", index);
		}

		internal void RemoveManufacturer()
		{
			// Removes only index 0.
			RemoveManufacturerAt(0);
		}

		internal void AddManufacturer(ActorReferenceType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Manufacturer", newValue);
		}

		internal void InsertManufacturerAt(ActorReferenceType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Manufacturer", index, newValue);
		}

		internal void ReplaceManufacturerAt(ActorReferenceType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Manufacturer", index, newValue);
		}

		/// <summary>
		/// IDs is a repeating group of IDType values, with the same unbounded maximum as Reaction.
		/// </summary>
		internal static int IDsMinCount
		{
			get { return 0; }
		}

		internal static int IDsMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int IDsCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "IDs"); }
		}

		/// <summary>
		/// Returns only the first IDs child, even when several exist.
		/// </summary>
		internal IDType IDs
		{
			get { return GetIDsAt(0); }
		}

		internal static int GetIDsMinCount()
		{
			return 0;
		}

		internal static int GetIDsMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetIDsCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "IDs");
		}

		internal bool HasIDs()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "IDs");
		}

		/// <summary>
		/// Creates a detached IDs element. Repeated Add calls are how more than one IDs child is
		/// built up.
		/// </summary>
		internal IDType NewIDs()
		{
			return new IDType(domNode.OwnerDocument.CreateElement("IDs", "urn:astm-org:CCR"));
		}

		internal IDType GetIDsAt(int index)
		{
			return new IDType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "IDs", index));
		}

		internal XmlNode GetStartingIDsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "IDs");
		}

		internal XmlNode GetAdvancedIDsCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "IDs", curNode);
		}

		internal IDType GetIDsValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new IDType(curNode);
		}

		internal IDType GetIDs()
		{
			return GetIDsAt(0);
		}

		internal void RemoveIDsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "IDs", index);
		}

		/// <summary>
		/// Deletes index 0 until HasIDs is false, which clears the whole group. For example, with
		/// two IDs children it removes both in two passes.
		/// </summary>
		internal void RemoveIDs()
		{
			while (HasIDs())
				RemoveIDsAt(0);
		}

		internal void AddIDs(IDType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "IDs", newValue);
		}

		internal void InsertIDsAt(IDType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "IDs", index, newValue);
		}

		internal void ReplaceIDsAt(IDType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "IDs", index, newValue);
		}

		/// <summary>
		/// Strength is a repeating group of MeasureType values.
		/// </summary>
		internal static int StrengthMinCount
		{
			get { return 0; }
		}

		internal static int StrengthMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int StrengthCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Strength"); }
		}

		/// <summary>
		/// First Strength only; the count may be larger.
		/// </summary>
		internal MeasureType Strength
		{
			get { return GetStrengthAt(0); }
		}

		internal static int GetStrengthMinCount()
		{
			return 0;
		}

		internal static int GetStrengthMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetStrengthCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Strength");
		}

		internal bool HasStrength()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Strength");
		}

		internal MeasureType NewStrength()
		{
			return new MeasureType(domNode.OwnerDocument.CreateElement("Strength", "urn:astm-org:CCR"));
		}

		internal MeasureType GetStrengthAt(int index)
		{
			return new MeasureType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Strength", index));
		}

		internal XmlNode GetStartingStrengthCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Strength");
		}

		internal XmlNode GetAdvancedStrengthCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Strength", curNode);
		}

		internal MeasureType GetStrengthValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new MeasureType(curNode);
		}

		internal MeasureType GetStrength()
		{
			return GetStrengthAt(0);
		}

		internal void RemoveStrengthAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Strength", index);
		}

		internal void RemoveStrength()
		{
			// Loops until no Strength remains. With five it makes five removals, each at index 0,
			// as the remaining children move up.
			while (HasStrength())
				RemoveStrengthAt(0);
		}

		internal void AddStrength(MeasureType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Strength", newValue);
		}

		internal void InsertStrengthAt(MeasureType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Strength", index, newValue);
		}

		internal void ReplaceStrengthAt(MeasureType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Strength", index, newValue);
		}

		/// <summary>
		/// Form uses CodedDescriptionType like FulfillmentMethod and ProductName, but unlike them
		/// it is repeating: its maximum is Int32.MaxValue, not 1.
		/// </summary>
		internal static int FormMinCount
		{
			get { return 0; }
		}

		internal static int FormMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int FormCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Form"); }
		}

		internal CodedDescriptionType Form
		{
			get { return GetFormAt(0); }
		}

		internal static int GetFormMinCount()
		{
			return 0;
		}

		internal static int GetFormMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetFormCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Form");
		}

		internal bool HasForm()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Form");
		}

		internal CodedDescriptionType NewForm()
		{
			// Creates a detached Form element in the CCR namespace.
			return new CodedDescriptionType(domNode.OwnerDocument.CreateElement("Form", "urn:astm-org:CCR"));
		}

		internal CodedDescriptionType GetFormAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Form", index));
		}

		internal XmlNode GetStartingFormCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Form");
		}

		internal XmlNode GetAdvancedFormCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Form", curNode);
		}

		internal CodedDescriptionType GetFormValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new CodedDescriptionType(curNode);
		}

		internal CodedDescriptionType GetForm()
		{
			return GetFormAt(0);
		}

		internal void RemoveFormAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Form", index);
		}

		internal void RemoveForm()
		{
			// Clears every Form, unlike RemoveFulfillmentMethod and RemoveProductName, which
			// remove one element even though they use the same value type.
			while (HasForm())
				RemoveFormAt(0);
		}

		internal void AddForm(CodedDescriptionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Form", newValue);
		}

		internal void InsertFormAt(CodedDescriptionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Form", index, newValue);
		}

		internal void ReplaceFormAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Form", index, newValue);
		}

		/// <summary>
		/// Concentration is a repeating MeasureType group, handled like Strength.
		/// </summary>
		internal static int ConcentrationMinCount
		{
			get { return 0; }
		}

		internal static int ConcentrationMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int ConcentrationCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Concentration"); }
		}

		internal MeasureType Concentration
		{
			// First Concentration only.
			get { return GetConcentrationAt(0); }
		}

		internal static int GetConcentrationMinCount()
		{
			return 0;
		}

		internal static int GetConcentrationMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetConcentrationCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Concentration");
		}

		internal bool HasConcentration()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Concentration");
		}

		internal MeasureType NewConcentration()
		{
			return new MeasureType(domNode.OwnerDocument.CreateElement("Concentration", "urn:astm-org:CCR"));
		}

		internal MeasureType GetConcentrationAt(int index)
		{
			return new MeasureType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Concentration", index));
		}

		internal XmlNode GetStartingConcentrationCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Concentration");
		}

		internal XmlNode GetAdvancedConcentrationCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Concentration", curNode);
		}

		internal MeasureType GetConcentrationValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new MeasureType(curNode);
		}

		internal MeasureType GetConcentration()
		{
			return GetConcentrationAt(0);
		}

		internal void RemoveConcentrationAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Concentration", index);
		}

		internal void RemoveConcentration()
		{
			// Removes index 0 until HasConcentration is false.
			while (HasConcentration())
				RemoveConcentrationAt(0);
		}

		internal void AddConcentration(MeasureType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Concentration", newValue);
		}

		internal void InsertConcentrationAt(MeasureType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Concentration", index, newValue);
		}

		internal void ReplaceConcentrationAt(MeasureType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Concentration", index, newValue);
		}

		/// <summary>
		/// Quantity is the third repeating MeasureType group.
		/// </summary>
		internal static int QuantityMinCount
		{
			get { return 0; }
		}

		internal static int QuantityMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int QuantityCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Quantity"); }
		}

		internal MeasureType Quantity
		{
			// First Quantity only; use QuantityCount to see how many exist.
			get { return GetQuantityAt(0); }
		}

		internal static int GetQuantityMinCount()
		{
			return 0;
		}

		internal static int GetQuantityMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetQuantityCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "Quantity");
		}

		internal bool HasQuantity()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "Quantity");
		}

		internal MeasureType NewQuantity()
		{
			return new MeasureType(domNode.OwnerDocument.CreateElement("Quantity", "urn:astm-org:CCR"));
		}

		internal MeasureType GetQuantityAt(int index)
		{
			return new MeasureType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Quantity", index));
		}

		internal XmlNode GetStartingQuantityCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "Quantity");
		}

		internal XmlNode GetAdvancedQuantityCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "Quantity", curNode);
		}

		internal MeasureType GetQuantityValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new MeasureType(curNode);
		}

		internal MeasureType GetQuantity()
		{
			return GetQuantityAt(0);
		}

		internal void RemoveQuantityAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "Quantity", index);
		}

		internal void RemoveQuantity()
		{
			// Clears all Quantity children by repeated removal at index 0.
			while (HasQuantity())
				RemoveQuantityAt(0);
		}

		internal void AddQuantity(MeasureType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "Quantity", newValue);
		}

		internal void InsertQuantityAt(MeasureType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Quantity", index, newValue);
		}

		internal void ReplaceQuantityAt(MeasureType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Quantity", index, newValue);
		}

		/// <summary>
		/// LabelInstructions is a repeating group of InstructionType values.
		/// </summary>
		internal static int LabelInstructionsMinCount
		{
			get { return 0; }
		}

		internal static int LabelInstructionsMaxCount
		{
			get { return Int32.MaxValue; }
		}

		internal int LabelInstructionsCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "LabelInstructions"); }
		}

		internal InstructionType LabelInstructions
		{
			get { return GetLabelInstructionsAt(0); }
		}

		internal static int GetLabelInstructionsMinCount()
		{
			return 0;
		}

		internal static int GetLabelInstructionsMaxCount()
		{
			return Int32.MaxValue;
		}

		internal int GetLabelInstructionsCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "LabelInstructions");
		}

		internal bool HasLabelInstructions()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "LabelInstructions");
		}

		internal InstructionType NewLabelInstructions()
		{
			// Creates a detached LabelInstructions element.
			return new InstructionType(domNode.OwnerDocument.CreateElement("LabelInstructions", "urn:astm-org:CCR"));
		}

		internal InstructionType GetLabelInstructionsAt(int index)
		{
			return new InstructionType(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LabelInstructions", index));
		}

		internal XmlNode GetStartingLabelInstructionsCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "LabelInstructions");
		}

		internal XmlNode GetAdvancedLabelInstructionsCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "LabelInstructions", curNode);
		}

		internal InstructionType GetLabelInstructionsValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			return new InstructionType(curNode);
		}

		internal InstructionType GetLabelInstructions()
		{
			return GetLabelInstructionsAt(0);
		}

		internal void RemoveLabelInstructionsAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "LabelInstructions", index);
		}

		internal void RemoveLabelInstructions()
		{
			// Removes every LabelInstructions child, one index-0 removal per pass.
			while (HasLabelInstructions())
				RemoveLabelInstructionsAt(0);
		}

		internal void AddLabelInstructions(InstructionType newValue)
		{
			AppendDomElement("urn:astm-org:CCR", "LabelInstructions", newValue);
		}

		internal void InsertLabelInstructionsAt(InstructionType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "LabelInstructions", index, newValue);
		}

		internal void ReplaceLabelInstructionsAt(InstructionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "LabelInstructions", index, newValue);
		}

		/// <summary>
		/// SeriesNumber is text-valued, optional and single, with the same accessor shape as
		/// BrandName.
		/// </summary>
		internal static int SeriesNumberMinCount
		{
			get { return 0; }
		}

		internal static int SeriesNumberMaxCount
		{
			get { return 1; }
		}

		internal int SeriesNumberCount
		{
			get { return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber"); }
		}

		internal SchemaString SeriesNumber
		{
			// Text of the first SeriesNumber as a SchemaString.
			get { return GetSeriesNumberAt(0); }
		}

		internal static int GetSeriesNumberMinCount()
		{
			return 0;
		}

		internal static int GetSeriesNumberMaxCount()
		{
			return 1;
		}

		internal int GetSeriesNumberCount()
		{
			return DomChildCount(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber");
		}

		internal bool HasSeriesNumber()
		{
			return HasDomChild(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber");
		}

		internal SchemaString NewSeriesNumber()
		{
			// A parameterless SchemaString with no DOM node behind it.
			return new SchemaString();
		}

		internal SchemaString GetSeriesNumberAt(int index)
		{
			// Reads through Node.GetDomNodeValue, while GetSeriesNumberValueAtCursor reads
			// InnerText, the same split as for BrandName.
			return new SchemaString(Node.GetDomNodeValue(GetDomChildAt(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", index)));
		}

		internal XmlNode GetStartingSeriesNumberCursor()
		{
			return GetDomFirstChild(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber");
		}

		internal XmlNode GetAdvancedSeriesNumberCursor(XmlNode curNode)
		{
			return GetDomNextChild(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", curNode);
		}

		internal SchemaString GetSeriesNumberValueAtCursor(XmlNode curNode)
		{
			if (curNode == null) throw new XmlException("Out of range");
			// Null cursor throws XmlException("Out of range"); otherwise it returns the element's
			// InnerText.
			return new SchemaString(curNode.InnerText);
		}

		internal SchemaString GetSeriesNumber()
		{
			return GetSeriesNumberAt(0);
		}

		internal void RemoveSeriesNumberAt(int index)
		{
			RemoveDomChildAt(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", index);
		}

		internal void RemoveSeriesNumber()
		{
			// Removes only the first SeriesNumber.
			RemoveSeriesNumberAt(0);
		}

		internal void AddSeriesNumber(SchemaString newValue)
		{
			// Skips the append when newValue.IsNull() is true, so SeriesNumberCount stays the
			// same. Otherwise the element's text is newValue.ToString().
			if (!newValue.IsNull())
				AppendDomChild(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", newValue.ToString());
		}

		internal void InsertSeriesNumberAt(SchemaString newValue, int index)
		{
			// Same null skip as AddSeriesNumber, at an index within the SeriesNumber group.
			if (!newValue.IsNull())
				InsertDomChildAt(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", index, newValue.ToString());
		}

		internal void ReplaceSeriesNumberAt(SchemaString newValue, int index)
		{
			// Writes newValue.ToString() into the SeriesNumber at index.
			ReplaceDomChildAt(NodeType.Element, "urn:astm-org:CCR", "SeriesNumber", index, newValue.ToString());
		}

		/// <summary>
		/// Enumerable view of the FulfillmentMethod group. It holds only the parent reference, so
		/// it stays valid as children are added or removed and never needs refreshing.
		/// </summary>
		internal class FulfillmentMethodCollection : IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents assigns it. Each enumerator copies it at creation.
			/// </summary>
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				// Write-only: it can be set but never read back from outside the collection.
				set	{ parent = value; }
			}

			/// <summary>
			/// Non-generic callers reach the same enumerator through this explicit interface
			/// implementation. They receive its items as object.
			/// </summary>
			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			/// <summary>
			/// Each call creates a new enumerator at position -1, so two loops over the same
			/// collection keep separate positions.
			/// </summary>
			internal FulfillmentMethodEnumerator GetEnumerator()
			{
				return new FulfillmentMethodEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks the FulfillmentMethod group by index through the parent's accessors, not over a
		/// snapshot. Every step re-reads the live count and every Current rebuilds a wrapper.
		/// </summary>
		internal class FulfillmentMethodEnumerator : IEnumerator
		{
			internal FulfillmentMethodEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				// Starts before the first item, so the first MoveNext moves to index 0.
				nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				// Calls GetFulfillmentMethodAt for the current index on every access, so reading
				// Current twice returns two distinct wrapper objects. Before the first MoveNext
				// the index is -1, and what the helper does with it is not handled here.
				get { return (parent.GetFulfillmentMethodAt(nIndex)); }
			}

			public void Reset()
			{
				// Returns to the starting position; the next MoveNext lands on index 0 again.
				nIndex = -1;
			}

			/// <summary>
			/// Increments first, then compares with the live count. For example, with one
			/// FulfillmentMethod the first call gives 0 &lt; 1, true, and the second gives 1 &lt;
			/// 1, false. With none, the first call already returns false.
			/// </summary>
			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.FulfillmentMethodCount);
			}

			Object IEnumerator.Current
			{
				// The interface form returns the same value as the typed Current.
				get
				{
					return(Current);
				}
			}

			/// <summary>
			/// Readonly, so an enumerator stays tied to the element it was created from, even if
			/// the collection's Parent is set again later.
			/// </summary>
			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the Provider group, linked by SetCollectionParents like the other
		/// collections.
		/// </summary>
		internal class ProviderCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ProviderEnumerator GetEnumerator()
			{
				// A new ProviderEnumerator is created for each walk.
				return new ProviderEnumerator(parent);
			}
		}

		/// <summary>
		/// Same index walk as FulfillmentMethodEnumerator, yielding ActorReferenceType values from
		/// GetProviderAt.
		/// </summary>
		internal class ProviderEnumerator : IEnumerator
		{
			internal ProviderEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal ActorReferenceType Current
			{
				get { return (parent.GetProviderAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// ProviderCount is re-read on each step. With the reported maximum of one, a walk
				// normally yields at most one item.
				return(nIndex < parent.ProviderCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the Location group.
		/// </summary>
		internal class LocationCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal LocationEnumerator GetEnumerator()
			{
				return new LocationEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk over Location children, re-wrapping each one through GetLocationAt.
		/// </summary>
		internal class LocationEnumerator : IEnumerator
		{
			internal LocationEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal ActorReferenceType Current
			{
				get { return (parent.GetLocationAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// With no Location children, the first call returns false and the loop body never
				// runs.
				return(nIndex < parent.LocationCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the repeating Reaction group.
		/// </summary>
		internal class ReactionCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ReactionEnumerator GetEnumerator()
			{
				return new ReactionEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk over Reaction children. Because the count and positions are read live,
		/// changing the group during a walk changes what the walk yields.
		/// </summary>
		internal class ReactionEnumerator : IEnumerator
		{
			internal ReactionEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal ReactionType Current
			{
				get { return (parent.GetReactionAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// For example, with three Reactions, if RemoveReactionAt(0) runs while at index 0,
				// the count drops to 2. The next call reaches index 1 with 1 < 2, which is the
				// originally third Reaction, so the original second one is never visited.
				return(nIndex < parent.ReactionCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the ProductName group.
		/// </summary>
		internal class ProductNameCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ProductNameEnumerator GetEnumerator()
			{
				return new ProductNameEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk yielding CodedDescriptionType values from GetProductNameAt.
		/// </summary>
		internal class ProductNameEnumerator : IEnumerator
		{
			internal ProductNameEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get { return (parent.GetProductNameAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.ProductNameCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the text-valued BrandName group.
		/// </summary>
		internal class BrandNameCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal BrandNameEnumerator GetEnumerator()
			{
				return new BrandNameEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks BrandName by index and yields SchemaString text, not element wrappers.
		/// </summary>
		internal class BrandNameEnumerator : IEnumerator
		{
			internal BrandNameEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current
			{
				// Reads through GetBrandNameAt, which uses GetDomNodeValue, not the InnerText path
				// the cursor reader takes.
				get { return (parent.GetBrandNameAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.BrandNameCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the Manufacturer group.
		/// </summary>
		internal class ManufacturerCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ManufacturerEnumerator GetEnumerator()
			{
				return new ManufacturerEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk yielding ActorReferenceType values from GetManufacturerAt.
		/// </summary>
		internal class ManufacturerEnumerator : IEnumerator
		{
			internal ManufacturerEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal ActorReferenceType Current
			{
				get { return (parent.GetManufacturerAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.ManufacturerCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the repeating IDs group.
		/// </summary>
		internal class IDsCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal IDsEnumerator GetEnumerator()
			{
				return new IDsEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk over IDs children, building a new IDType for each read of Current.
		/// </summary>
		internal class IDsEnumerator : IEnumerator
		{
			internal IDsEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal IDType Current
			{
				get { return (parent.GetIDsAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// IDsCount is re-queried on every step, so an AddIDs during the walk extends it by
				// one more item.
				return(nIndex < parent.IDsCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the repeating Strength group.
		/// </summary>
		internal class StrengthCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal StrengthEnumerator GetEnumerator()
			{
				return new StrengthEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk yielding MeasureType values from GetStrengthAt.
		/// </summary>
		internal class StrengthEnumerator : IEnumerator
		{
			internal StrengthEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal MeasureType Current
			{
				get { return (parent.GetStrengthAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.StrengthCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the repeating Form group.
		/// </summary>
		internal class FormCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal FormEnumerator GetEnumerator()
			{
				return new FormEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk yielding CodedDescriptionType values from GetFormAt.
		/// </summary>
		internal class FormEnumerator : IEnumerator
		{
			internal FormEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal CodedDescriptionType Current
			{
				get { return (parent.GetFormAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.FormCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the repeating Concentration group.
		/// </summary>
		internal class ConcentrationCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ConcentrationEnumerator GetEnumerator()
			{
				return new ConcentrationEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk yielding MeasureType values from GetConcentrationAt.
		/// </summary>
		internal class ConcentrationEnumerator : IEnumerator
		{
			internal ConcentrationEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal MeasureType Current
			{
				get { return (parent.GetConcentrationAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.ConcentrationCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the repeating Quantity group.
		/// </summary>
		internal class QuantityCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal QuantityEnumerator GetEnumerator()
			{
				return new QuantityEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk yielding MeasureType values from GetQuantityAt.
		/// </summary>
		internal class QuantityEnumerator : IEnumerator
		{
			internal QuantityEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal MeasureType Current
			{
				get { return (parent.GetQuantityAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.QuantityCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the repeating LabelInstructions group.
		/// </summary>
		internal class LabelInstructionsCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal LabelInstructionsEnumerator GetEnumerator()
			{
				return new LabelInstructionsEnumerator(parent);
			}
		}

		/// <summary>
		/// Index walk yielding InstructionType values from GetLabelInstructionsAt.
		/// </summary>
		internal class LabelInstructionsEnumerator : IEnumerator
		{
			internal LabelInstructionsEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal InstructionType Current
			{
				get { return (parent.GetLabelInstructionsAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				return(nIndex < parent.LabelInstructionsCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 

		/// <summary>
		/// Enumerable view of the text-valued SeriesNumber group.
		/// </summary>
		internal class SeriesNumberCollection : IEnumerable
		{
			private OrderRxHistoryType parent;
			internal OrderRxHistoryType Parent
			{
				set	{ parent = value; }
			}

			IEnumerator IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SeriesNumberEnumerator GetEnumerator()
			{
				return new SeriesNumberEnumerator(parent);
			}
		}

		/// <summary>
		/// Walks SeriesNumber by index and yields SchemaString text.
		/// </summary>
		internal class SeriesNumberEnumerator : IEnumerator
		{
			internal SeriesNumberEnumerator(OrderRxHistoryType par)
			{
				parent = par;
				nIndex = -1;
			}

			internal SchemaString Current
			{
				// Reads through GetSeriesNumberAt and so through GetDomNodeValue, as
				// BrandNameEnumerator does for its group.
				get { return (parent.GetSeriesNumberAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// With the reported maximum of one, this normally returns true once and then
				// false.
				return(nIndex < parent.SeriesNumberCount);
			}

			Object IEnumerator.Current
			{
				get
				{
					return(Current);
				}
			}

			private readonly OrderRxHistoryType parent;
			private int nIndex;
		} 
    }
}
