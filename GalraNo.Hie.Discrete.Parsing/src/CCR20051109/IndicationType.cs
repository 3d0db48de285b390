using System.Collections;
using System.Xml;

#pragma warning disable 1591

namespace GalraNo.Hie.Discrete.Parsing.Types.CCR20051109
{
	/// <summary>
	/// Specifies the intended indication for the medication
	/// </summary>
	internal class IndicationType : Utils.Xml.Node, Types.CCR20051109.Interfaces.ISourceAddable
	{
		/// <summary>
		/// Specifies that the medication or treatment is on a PRN basis
		/// </summary>
		internal PRNFlagCollection MyPRNFlags = new PRNFlagCollection();

		/// <summary>
		/// Description for coded or clinical-language descriptions of the indications motivating the treatment
		/// Description is repeatable
		/// </summary>
		internal DescriptionCollection MyDescriptions = new DescriptionCollection();

		/// <summary>
		/// Wrapper element for information on a problem that motivates a given indication
		/// Problem is repeatable
		/// </summary>
		internal ProblemCollection MyProblems = new ProblemCollection();

		/// <summary>
		/// Physiological Parameter that motivates the indication
		/// PhysiologicalParameter is repeatable
		/// </summary>
		internal PhysiologicalParameterCollection MyPhysiologicalParameters = new PhysiologicalParameterCollection();

		/// <summary>
		/// Source is repeatable
		/// </summary>
		internal SourceCollection MySources = new SourceCollection();

		/// <summary>
		/// Internal link (i.e., internal reference) to other content in the CCR pointing to content that further defines the indication
		/// </summary>
		internal InternalCCRLinkCollection MyInternalCCRLinks = new InternalCCRLinkCollection();

		/// <summary>
		/// External reference (e.g., to content outside of the CCR)
		/// ReferenceID is repeatable
		/// </summary>
		internal ReferenceIDCollection MyReferenceIDs = new ReferenceIDCollection();

		/// <summary>
		/// Free form text comments or interpretations of the content above
		/// CommentID is repeatable
		/// </summary>
		internal CommentIDCollection MyCommentIDs = new CommentIDCollection();

		/// <summary>
		/// Signature is repeatable
		/// </summary>
		internal SignatureCollection MySignatures = new SignatureCollection();

		/// <summary>
		/// Specifies the schedule (typically the dispense schedule) for this medication
		/// </summary>
		internal IndicationSequencePositionCollection MyIndicationSequencePositions = new IndicationSequencePositionCollection();

		/// <summary>
		/// Used to indicate any modifiers (e.g., Only for use during football season)that may apply to the indication for use
		/// </summary>
		internal MultipleIndicationModifierCollection MyMultipleIndicationModifiers = new MultipleIndicationModifierCollection();

		/// <summary>
		/// Wraps a new node for the given document. The collections are then linked back to this
		/// instance.
		/// </summary>
		internal IndicationType(System.Xml.XmlDocument doc)
            : base(doc)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Wraps an existing XML node. No children are read or copied here; every accessor queries
		/// the DOM when it is called.
		/// </summary>
		internal IndicationType(System.Xml.XmlNode node)
            : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Shares the underlying node of another wrapper. Edits through either wrapper affect the
		/// same XML.
		/// </summary>
		internal IndicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node node)
            : base(node)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Creates the element with the given namespace, prefix and name, then links the
		/// collections.
		/// </summary>
		internal IndicationType(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Document doc, string namespaceURI, string prefix, string name)
            : base(doc, namespaceURI, prefix, name)
		{
			SetCollectionParents();
		}

		/// <summary>
		/// Re-applies the document's prefix to each known child element and then recurses into the
		/// complex children. Children with text-only content (ReferenceID, CommentID,
		/// IndicationSequencePosition) get only the prefix step and have no recursion. A child kind
		/// added to the class must also get a block here, or its prefix is left unadjusted.
		/// </summary>
		internal override void AdjustPrefix()
		{
			{
				// PRNFlag is a CodedDescriptionType, so the prefix of its own children is adjusted
				// through that type.
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PRNFlag");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PRNFlag", curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					// The wrapper is created only to reach its children. The node itself was
					// handled by the line above.
					new CodedDescriptionType(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					new CodedDescriptionType(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem", curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					new ProblemType(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PhysiologicalParameter");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PhysiologicalParameter", curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					new PhysiologicalParameterType(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					new SourceType(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					new InternalCCRLinkType(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode))
				{
					// ReferenceID holds text only, so there is nothing below it to adjust.
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode))
				{
					// CommentID holds text only, so only its own prefix is adjusted.
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					// Signature children are handled by SignatureType2, the same type the
					// accessors use.
					new SignatureType2(curNode).AdjustPrefix();
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition", curNode))
				{
					// IndicationSequencePosition holds a number as text, so it has no children to
					// recurse into.
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
				}
			}

			{
				for (System.Xml.XmlNode curNode = GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleIndicationModifier");
				     curNode != null;
				     curNode = GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleIndicationModifier", curNode))
				{
					GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.InternalAdjustPrefix(curNode, true);
					// MultipleIndicationModifier shares the CodedDescriptionType layout with
					// PRNFlag and Description.
					new CodedDescriptionType(curNode).AdjustPrefix();
				}
			}

		}

		/// <summary>
		/// Every collection needs its Parent set before enumeration. Their enumerators call back
		/// into this object, and a collection left without a parent would hand a null parent to
		/// each enumerator. All four constructors call this, so a new constructor must call it too.
		/// </summary>
		private void SetCollectionParents()
		{
			MyPRNFlags.Parent = this;
			MyDescriptions.Parent = this;
			MyProblems.Parent = this;
			MyPhysiologicalParameters.Parent = this;
			MySources.Parent = this;
			MyInternalCCRLinks.Parent = this;
			MyReferenceIDs.Parent = this;
			MyCommentIDs.Parent = this;
			MySignatures.Parent = this;
			MyIndicationSequencePositions.Parent = this;
			MyMultipleIndicationModifiers.Parent = this;
		}

		/// <summary>Min Occurance</summary>
		internal static int PRNFlagMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int PRNFlagMaxCount { get { return 1; } }

		/// <summary>Number of Occurances</summary>
		internal int PRNFlagCount {
			// The count is taken live from the DOM on every call, so it reflects adds and removes
			// done through any wrapper of the same node.
			get {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PRNFlag");
			}
		}

		/// <summary>Specifies that the medication or treatment is on a PRN basis</summary>
		internal CodedDescriptionType PRNFlag {
			get {
				// Returns the element at index 0. When no PRNFlag is present, the result depends
				// on what GetDomChildAt does for a missing index, so check HasPRNFlag first.
				return GetPRNFlagAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of PRNFlag elements
		/// </summary>
		/// <returns>int - min number PRNFlag elements</returns>
		internal static int GetPRNFlagMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of PRNFlag elements
		/// </summary>
		/// <returns>int - max number PRNFlag elements</returns>
		internal static int GetPRNFlagMaxCount()
		{
			return 1;
		}


		/// <summary>
		/// Gets current number of PRNFlag elements
		/// </summary>
		/// <returns>int - number of PRNFlag elements</returns>
		internal int GetPRNFlagCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PRNFlag");
		}

		/// <summary>
		/// Test for existence of PRNFlag element
		/// </summary>
		/// <returns>bool - true if PRNFlag exists</returns>
		internal bool HasPRNFlag()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PRNFlag");
		}


		/// <summary>
		/// Factory method for creating a new PRNFlag
		/// </summary>
		/// <remarks>The new PRNFlag is not automatically added to the XML document. To add
		/// the new PRNFlag use the AddPRNFlag method.
		/// </remarks>
		/// <returns></returns>
		internal CodedDescriptionType NewPRNFlag()
		{
			// The element is created in this node's owner document with the CCR namespace, but it
			// is not attached. It only becomes part of the document through AddPRNFlag,
			// InsertPRNFlagAt or ReplacePRNFlagAt.
			return new CodedDescriptionType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("PRNFlag", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Gets PRNFlag at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>CodedDescriptionType - element at index</returns>
		internal CodedDescriptionType GetPRNFlagAt(int index)
		{
			// Each call builds a new wrapper around the current DOM child. Two calls with the same
			// index wrap the same node, not copies.
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PRNFlag", index));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingPRNFlagCursor()
		{
			// Returns null when there is no PRNFlag. A null start means the enumeration is empty.
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PRNFlag");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedPRNFlagCursor(System.Xml.XmlNode curNode)
		{
			// Moves on to the next sibling with the same name and namespace. A null result ends
			// the walk.
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PRNFlag", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal CodedDescriptionType GetPRNFlagValueAtCursor(System.Xml.XmlNode curNode)
		{
			// A null cursor means the walk has ended. Reading it throws instead of returning a
			// wrapper around nothing.
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			return new CodedDescriptionType(curNode);
		}

		///<summary>
		///Gets first occurrence of PRNFlag
		///</summary>
		/// <returns>PRNFlag</returns>
		internal CodedDescriptionType GetPRNFlag()
		{
		 	return GetPRNFlagAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemovePRNFlagAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PRNFlag", index);
		}


		/// <summary>
		/// Removes element PRNFlag
		/// </summary>
		internal void RemovePRNFlag()
		{
			// Removes only the first PRNFlag, which matches a max count of 1. If more than one
			// PRNFlag is present, the rest remain.
			RemovePRNFlagAt(0);
		}


		/// <summary>
		/// Appends element PRNFlag
		/// </summary>
		/// <param name="newValue">PRNFlag</param>
		internal void AddPRNFlag(CodedDescriptionType newValue)
		{
			// Nothing here checks the max count of 1, so appending while a PRNFlag exists gives
			// two. Check HasPRNFlag first.
			AppendDomElement("urn:astm-org:CCR", "PRNFlag", newValue);
		}

		/// <summary>
		/// Inserts element PRNFlag
		/// </summary>
		/// <param name="newValue">PRNFlag element</param>
		/// <param name="index">position</param>
		internal void InsertPRNFlagAt(CodedDescriptionType newValue, int index)
		{
			// Places the new PRNFlag before the existing PRNFlag at index. The index counts only
			// PRNFlag children, not all children.
			InsertDomElementAt("urn:astm-org:CCR", "PRNFlag", index, newValue);
		}

		/// <summary>
		/// Replaces element PRNFlag
		/// </summary>
		/// <param name="newValue">PRNFlag element</param>
		/// <param name="index">position</param>
		internal void ReplacePRNFlagAt(CodedDescriptionType newValue, int index)
		{
			// The index counts only PRNFlag children. The element at that position is replaced by
			// newValue.
			ReplaceDomElementAt("urn:astm-org:CCR", "PRNFlag", index, newValue);
		}


		/// <summary>Min Occurance</summary>
		internal static int DescriptionMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int DescriptionMaxCount { get { return int.MaxValue; } }

		/// <summary>Number of Occurances</summary>
		internal int DescriptionCount {
			get {
				// A live DOM count of Description children. MoveNext in DescriptionEnumerator
				// compares against it on every step.
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
			}
		}

		/// <summary>Description for coded or clinical-language descriptions of the indications motivating the treatment
		/// Description is repeatable</summary>
		internal CodedDescriptionType Description {
			get {
				// Gives only the first of possibly many Description elements. Use the enumerator
				// or the cursors to read all of them.
				return GetDescriptionAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of Description elements
		/// </summary>
		/// <returns>int - min number Description elements</returns>
		internal static int GetDescriptionMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of Description elements
		/// </summary>
		/// <returns>int - max number Description elements</returns>
		internal static int GetDescriptionMaxCount()
		{
			return int.MaxValue;
		}


		/// <summary>
		/// Gets current number of Description elements
		/// </summary>
		/// <returns>int - number of Description elements</returns>
		internal int GetDescriptionCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}

		/// <summary>
		/// Test for existence of Description element
		/// </summary>
		/// <returns>bool - true if Description exists</returns>
		internal bool HasDescription()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}


		/// <summary>
		/// Factory method for creating a new Description
		/// </summary>
		/// <remarks>The new Description is not automatically added to the XML document. To add
		/// the new Description use the AddDescription method.
		/// </remarks>
		/// <returns></returns>
		internal CodedDescriptionType NewDescription()
		{
			// Creates a detached Description element in the owner document. It must be added
			// explicitly.
			return new CodedDescriptionType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("Description", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Gets Description at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>CodedDescriptionType - element at index</returns>
		internal CodedDescriptionType GetDescriptionAt(int index)
		{
			// The index counts only Description children in the CCR namespace.
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", index));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingDescriptionCursor()
		{
			// A null result means there are no Description elements.
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedDescriptionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal CodedDescriptionType GetDescriptionValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// Wraps the cursor node directly, so edits through the result change the document.
			return new CodedDescriptionType(curNode);
		}

		///<summary>
		///Gets first occurrence of Description
		///</summary>
		/// <returns>Description</returns>
		internal CodedDescriptionType GetDescription()
		{
		 	return GetDescriptionAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemoveDescriptionAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Description", index);
		}


		/// <summary>
		/// Removes all elements Description
		/// </summary>
		internal void RemoveDescription()
		{
			// Always removes index 0 and re-tests, because each removal shifts the remaining
			// Description elements down by one. For example, with three elements the loop runs
			// three times and ends with none.
			while (HasDescription()) { RemoveDescriptionAt(0); }
		}


		/// <summary>
		/// Appends element Description
		/// </summary>
		/// <param name="newValue">Description</param>
		internal void AddDescription(CodedDescriptionType newValue)
		{
			// Appends after the last Description. The max count is int.MaxValue, so there is no
			// limit to check.
			AppendDomElement("urn:astm-org:CCR", "Description", newValue);
		}

		/// <summary>
		/// Inserts element Description
		/// </summary>
		/// <param name="newValue">Description element</param>
		/// <param name="index">position</param>
		internal void InsertDescriptionAt(CodedDescriptionType newValue, int index)
		{
			// The index is a position among the Description children only.
			InsertDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}

		/// <summary>
		/// Replaces element Description
		/// </summary>
		/// <param name="newValue">Description element</param>
		/// <param name="index">position</param>
		internal void ReplaceDescriptionAt(CodedDescriptionType newValue, int index)
		{
			// Replaces the Description at index among the Description children only.
			ReplaceDomElementAt("urn:astm-org:CCR", "Description", index, newValue);
		}


		/// <summary>Min Occurance</summary>
		internal static int ProblemMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int ProblemMaxCount { get { return int.MaxValue; } }

		/// <summary>Number of Occurances</summary>
		internal int ProblemCount {
			get {
				// A live DOM count of Problem children.
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem");
			}
		}

		/// <summary>Wrapper element for information on a problem that motivates a given indication
		/// Problem is repeatable</summary>
		internal ProblemType Problem {
			get {
				// Only the first Problem. Check HasProblem before relying on it.
				return GetProblemAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of Problem elements
		/// </summary>
		/// <returns>int - min number Problem elements</returns>
		internal static int GetProblemMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of Problem elements
		/// </summary>
		/// <returns>int - max number Problem elements</returns>
		internal static int GetProblemMaxCount()
		{
			return int.MaxValue;
		}


		/// <summary>
		/// Gets current number of Problem elements
		/// </summary>
		/// <returns>int - number of Problem elements</returns>
		internal int GetProblemCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem");
		}

		/// <summary>
		/// Test for existence of Problem element
		/// </summary>
		/// <returns>bool - true if Problem exists</returns>
		internal bool HasProblem()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem");
		}


		/// <summary>
		/// Factory method for creating a new Problem
		/// </summary>
		/// <remarks>The new Problem is not automatically added to the XML document. To add
		/// the new Problem use the AddProblem method.
		/// </remarks>
		/// <returns></returns>
		internal ProblemType NewProblem()
		{
			// Creates a detached Problem element in the owner document.
			return new ProblemType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("Problem", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Gets Problem at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>ProblemType - element at index</returns>
		internal ProblemType GetProblemAt(int index)
		{
			// The index counts only Problem children.
			return new ProblemType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem", index));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingProblemCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedProblemCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal ProblemType GetProblemValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// The cursor must come from the Problem cursor methods. Any non-null node is wrapped
			// as a ProblemType without checking its name.
			return new ProblemType(curNode);
		}

		///<summary>
		///Gets first occurrence of Problem
		///</summary>
		/// <returns>Problem</returns>
		internal ProblemType GetProblem()
		{
		 	return GetProblemAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemoveProblemAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Problem", index);
		}


		/// <summary>
		/// Removes all elements Problem
		/// </summary>
		internal void RemoveProblem()
		{
			// Removes index 0 repeatedly until HasProblem is false. Removing by increasing index
			// would skip every other element as the later ones shift down.
			while (HasProblem()) { RemoveProblemAt(0); }
		}


		/// <summary>
		/// Appends element Problem
		/// </summary>
		/// <param name="newValue">Problem</param>
		internal void AddProblem(ProblemType newValue)
		{
			// Appends a Problem. The count has no upper limit.
			AppendDomElement("urn:astm-org:CCR", "Problem", newValue);
		}

		/// <summary>
		/// Inserts element Problem
		/// </summary>
		/// <param name="newValue">Problem element</param>
		/// <param name="index">position</param>
		internal void InsertProblemAt(ProblemType newValue, int index)
		{
			// Inserts among the Problem children at index.
			InsertDomElementAt("urn:astm-org:CCR", "Problem", index, newValue);
		}

		/// <summary>
		/// Replaces element Problem
		/// </summary>
		/// <param name="newValue">Problem element</param>
		/// <param name="index">position</param>
		internal void ReplaceProblemAt(ProblemType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Problem", index, newValue);
		}


		/// <summary>Min Occurance</summary>
		internal static int PhysiologicalParameterMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int PhysiologicalParameterMaxCount { get { return int.MaxValue; } }

		/// <summary>Number of Occurances</summary>
		internal int PhysiologicalParameterCount {
			get {
				// A live DOM count of PhysiologicalParameter children.
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PhysiologicalParameter");
			}
		}

		/// <summary>Physiological Parameter that motivates the indication
		/// PhysiologicalParameter is repeatable</summary>
		internal PhysiologicalParameterType PhysiologicalParameter {
			get {
				return GetPhysiologicalParameterAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of PhysiologicalParameter elements
		/// </summary>
		/// <returns>int - min number PhysiologicalParameter elements</returns>
		internal static int GetPhysiologicalParameterMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of PhysiologicalParameter elements
		/// </summary>
		/// <returns>int - max number PhysiologicalParameter elements</returns>
		internal static int GetPhysiologicalParameterMaxCount()
		{
			return int.MaxValue;
		}


		/// <summary>
		/// Gets current number of PhysiologicalParameter elements
		/// </summary>
		/// <returns>int - number of PhysiologicalParameter elements</returns>
		internal int GetPhysiologicalParameterCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PhysiologicalParameter");
		}

		/// <summary>
		/// Test for existence of PhysiologicalParameter element
		/// </summary>
		/// <returns>bool - true if PhysiologicalParameter exists</returns>
		internal bool HasPhysiologicalParameter()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PhysiologicalParameter");
		}


		/// <summary>
		/// Factory method for creating a new PhysiologicalParameter
		/// </summary>
		/// <remarks>The new PhysiologicalParameter is not automatically added to the XML document. To add
		/// the new PhysiologicalParameter use the AddPhysiologicalParameter method.
		/// </remarks>
		/// <returns></returns>
		internal PhysiologicalParameterType NewPhysiologicalParameter()
		{
			// Creates a detached PhysiologicalParameter element in the owner document.
			return new PhysiologicalParameterType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("PhysiologicalParameter", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Gets PhysiologicalParameter at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>PhysiologicalParameterType - element at index</returns>
		internal PhysiologicalParameterType GetPhysiologicalParameterAt(int index)
		{
			return new PhysiologicalParameterType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PhysiologicalParameter", index));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingPhysiologicalParameterCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PhysiologicalParameter");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedPhysiologicalParameterCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PhysiologicalParameter", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal PhysiologicalParameterType GetPhysiologicalParameterValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// Wraps the cursor node without checking its name.
			return new PhysiologicalParameterType(curNode);
		}

		///<summary>
		///Gets first occurrence of PhysiologicalParameter
		///</summary>
		/// <returns>PhysiologicalParameter</returns>
		internal PhysiologicalParameterType GetPhysiologicalParameter()
		{
		 	return GetPhysiologicalParameterAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemovePhysiologicalParameterAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "PhysiologicalParameter", index);
		}


		/// <summary>
		/// Removes all elements PhysiologicalParameter
		/// </summary>
		internal void RemovePhysiologicalParameter()
		{
			// The same remove-first-until-empty loop as RemoveDescription. On an empty list it
			// does nothing.
			while (HasPhysiologicalParameter()) { RemovePhysiologicalParameterAt(0); }
		}


		/// <summary>
		/// Appends element PhysiologicalParameter
		/// </summary>
		/// <param name="newValue">PhysiologicalParameter</param>
		internal void AddPhysiologicalParameter(PhysiologicalParameterType newValue)
		{
			// Appends a PhysiologicalParameter. The count has no upper limit.
			AppendDomElement("urn:astm-org:CCR", "PhysiologicalParameter", newValue);
		}

		/// <summary>
		/// Inserts element PhysiologicalParameter
		/// </summary>
		/// <param name="newValue">PhysiologicalParameter element</param>
		/// <param name="index">position</param>
		internal void InsertPhysiologicalParameterAt(PhysiologicalParameterType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "PhysiologicalParameter", index, newValue);
		}

		/// <summary>
		/// Replaces element PhysiologicalParameter
		/// </summary>
		/// <param name="newValue">PhysiologicalParameter element</param>
		/// <param name="index">position</param>
		internal void ReplacePhysiologicalParameterAt(PhysiologicalParameterType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "PhysiologicalParameter", index, newValue);
		}


		/// <summary>Min Occurance</summary>
		internal static int SourceMinCount { get { return 1; } }
		/// <summary>Max Occurance</summary>
		internal static int SourceMaxCount { get { return int.MaxValue; } }

		/// <summary>Number of Occurances</summary>
		internal int SourceCount {
			get {
				// A live DOM count of Source children. It can be 0 in a document that has not yet
				// met the min count.
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source");
			}
		}

		/// <summary>Source is repeatable</summary>
		internal SourceType Source {
			get {
				// Only the first Source. When there is none, the result depends on GetDomChildAt,
				// so check HasSource first.
				return GetSourceAt(0);
			}
		}

		/// <summary>
		/// Factory method for creating a new Source
		/// </summary>
		/// <remarks>The new Source is not automatically added to the XML document. To add
		/// the new Source use the AddSource method.
		/// </remarks>
		/// <returns></returns>
		public SourceType NewSource()
		{
			// This and AddSource are public, unlike the other members. Both serve the
			// ISourceAddable interface the class implements. The element is created detached.
			return new SourceType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("Source", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Appends element Source
		/// </summary>
		/// <param name="newValue">Source</param>
		public void AddSource(SourceType newValue)
		{
			// Appends a Source. This is how the min count of 1 is reached on a new indication.
			AppendDomElement("urn:astm-org:CCR", "Source", newValue);
		}

		/// <summary>
		/// Gets minimum number of Source elements
		/// </summary>
		/// <returns>int - min number Source elements</returns>
		internal static int GetSourceMinCount()
		{
			// Matches SourceMinCount. Keep the two in step if either changes.
			return 1;
		}

		/// <summary>
		/// Gets maximum number of Source elements
		/// </summary>
		/// <returns>int - max number Source elements</returns>
		internal static int GetSourceMaxCount()
		{
			return int.MaxValue;
		}


		/// <summary>
		/// Gets current number of Source elements
		/// </summary>
		/// <returns>int - number of Source elements</returns>
		internal int GetSourceCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		/// <summary>
		/// Test for existence of Source element
		/// </summary>
		/// <returns>bool - true if Source exists</returns>
		internal bool HasSource()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}


		/// <summary>
		/// Gets Source at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>SourceType - element at index</returns>
		internal SourceType GetSourceAt(int index)
		{
			return new SourceType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", index));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingSourceCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedSourceCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal SourceType GetSourceValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// Wraps the cursor node as a SourceType without checking its name.
			return new SourceType(curNode);
		}

		///<summary>
		///Gets first occurrence of Source
		///</summary>
		/// <returns>Source</returns>
		internal SourceType GetSource()
		{
		 	return GetSourceAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemoveSourceAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Source", index);
		}


		/// <summary>
		/// Removes all elements Source
		/// </summary>
		internal void RemoveSource()
		{
			// Removes every Source, which leaves the element below its min count of 1. Callers
			// must add a Source again before the document is written out as valid.
			while (HasSource()) { RemoveSourceAt(0); }
		}

		/// <summary>
		/// Inserts element Source
		/// </summary>
		/// <param name="newValue">Source element</param>
		/// <param name="index">position</param>
		internal void InsertSourceAt(SourceType newValue, int index)
		{
			// Inserts among the Source children at index.
			InsertDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}

		/// <summary>
		/// Replaces element Source
		/// </summary>
		/// <param name="newValue">Source element</param>
		/// <param name="index">position</param>
		internal void ReplaceSourceAt(SourceType newValue, int index)
		{
			// Replacing keeps the Source count unchanged, so the min count stays met.
			ReplaceDomElementAt("urn:astm-org:CCR", "Source", index, newValue);
		}


		/// <summary>Min Occurance</summary>
		internal static int InternalCCRLinkMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int InternalCCRLinkMaxCount { get { return int.MaxValue; } }

		/// <summary>Number of Occurances</summary>
		internal int InternalCCRLinkCount {
			get {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
			}
		}

		/// <summary>Internal link (i.e., internal reference) to other content in the CCR pointing to content that further defines the indication</summary>
		internal InternalCCRLinkType InternalCCRLink {
			get {
				return GetInternalCCRLinkAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of InternalCCRLink elements
		/// </summary>
		/// <returns>int - min number InternalCCRLink elements</returns>
		internal static int GetInternalCCRLinkMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of InternalCCRLink elements
		/// </summary>
		/// <returns>int - max number InternalCCRLink elements</returns>
		internal static int GetInternalCCRLinkMaxCount()
		{
			return int.MaxValue;
		}


		/// <summary>
		/// Gets current number of InternalCCRLink elements
		/// </summary>
		/// <returns>int - number of InternalCCRLink elements</returns>
		internal int GetInternalCCRLinkCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		/// <summary>
		/// Test for existence of InternalCCRLink element
		/// </summary>
		/// <returns>bool - true if InternalCCRLink exists</returns>
		internal bool HasInternalCCRLink()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}


		/// <summary>
		/// Factory method for creating a new InternalCCRLink
		/// </summary>
		/// <remarks>The new InternalCCRLink is not automatically added to the XML document. To add
		/// the new InternalCCRLink use the AddInternalCCRLink method.
		/// </remarks>
		/// <returns></returns>
		internal InternalCCRLinkType NewInternalCCRLink()
		{
			// Creates a detached InternalCCRLink element.
			return new InternalCCRLinkType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("InternalCCRLink", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Gets InternalCCRLink at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>InternalCCRLinkType - element at index</returns>
		internal InternalCCRLinkType GetInternalCCRLinkAt(int index)
		{
			return new InternalCCRLinkType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingInternalCCRLinkCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedInternalCCRLinkCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal InternalCCRLinkType GetInternalCCRLinkValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// Wraps the cursor node without checking its name.
			return new InternalCCRLinkType(curNode);
		}

		///<summary>
		///Gets first occurrence of InternalCCRLink
		///</summary>
		/// <returns>InternalCCRLink</returns>
		internal InternalCCRLinkType GetInternalCCRLink()
		{
		 	return GetInternalCCRLinkAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemoveInternalCCRLinkAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "InternalCCRLink", index);
		}


		/// <summary>
		/// Removes all elements InternalCCRLink
		/// </summary>
		internal void RemoveInternalCCRLink()
		{
			// Removes the first InternalCCRLink until none remain. The index-0 pattern avoids
			// skipping elements that shift down after each removal.
			while (HasInternalCCRLink()) { RemoveInternalCCRLinkAt(0); }
		}


		/// <summary>
		/// Appends element InternalCCRLink
		/// </summary>
		/// <param name="newValue">InternalCCRLink</param>
		internal void AddInternalCCRLink(InternalCCRLinkType newValue)
		{
			// Appends an InternalCCRLink with no upper limit.
			AppendDomElement("urn:astm-org:CCR", "InternalCCRLink", newValue);
		}

		/// <summary>
		/// Inserts element InternalCCRLink
		/// </summary>
		/// <param name="newValue">InternalCCRLink element</param>
		/// <param name="index">position</param>
		internal void InsertInternalCCRLinkAt(InternalCCRLinkType newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}

		/// <summary>
		/// Replaces element InternalCCRLink
		/// </summary>
		/// <param name="newValue">InternalCCRLink element</param>
		/// <param name="index">position</param>
		internal void ReplaceInternalCCRLinkAt(InternalCCRLinkType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "InternalCCRLink", index, newValue);
		}


		/// <summary>Min Occurance</summary>
		internal static int ReferenceIDMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int ReferenceIDMaxCount { get { return int.MaxValue; } }

		/// <summary>Number of Occurances</summary>
		internal int ReferenceIDCount {
			get {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
			}
		}

		/// <summary>External reference (e.g., to content outside of the CCR)
		/// ReferenceID is repeatable</summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString ReferenceID {
			get {
				return GetReferenceIDAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of ReferenceID elements
		/// </summary>
		/// <returns>int - min number ReferenceID elements</returns>
		internal static int GetReferenceIDMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of ReferenceID elements
		/// </summary>
		/// <returns>int - max number ReferenceID elements</returns>
		internal static int GetReferenceIDMaxCount()
		{
			return int.MaxValue;
		}


		/// <summary>
		/// Gets current number of ReferenceID elements
		/// </summary>
		/// <returns>int - number of ReferenceID elements</returns>
		internal int GetReferenceIDCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		/// <summary>
		/// Test for existence of ReferenceID element
		/// </summary>
		/// <returns>bool - true if ReferenceID exists</returns>
		internal bool HasReferenceID()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}


		/// <summary>
		/// Factory method for creating a new ReferenceID
		/// </summary>
		/// <remarks>The new ReferenceID is not automatically added to the XML document. To add
		/// the new ReferenceID use the AddReferenceID method.
		/// </remarks>
		/// <returns></returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewReferenceID()
		{
			// An empty SchemaString that is not tied to any element. Setting it and passing it to
			// AddReferenceID is what creates the element.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// Gets ReferenceID at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>SchemaString - element at index</returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceIDAt(int index)
		{
			// The text of the child element is read and wrapped, so the SchemaString returned is a
			// detached value. Changing it does not change the document; write it back with
			// ReplaceReferenceIDAt.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index)));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingReferenceIDCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedReferenceIDCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceIDValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// The cursor path reads InnerText directly, while GetReferenceIDAt reads through
			// GetDomNodeValue. Both give the element's text for a plain text-only element.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		///<summary>
		///Gets first occurrence of ReferenceID
		///</summary>
		/// <returns>ReferenceID</returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetReferenceID()
		{
		 	return GetReferenceIDAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemoveReferenceIDAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index);
		}


		/// <summary>
		/// Removes all elements ReferenceID
		/// </summary>
		internal void RemoveReferenceID()
		{
			// Clears every ReferenceID one at a time from the front. On zero elements the loop
			// body never runs.
			while (HasReferenceID()) { RemoveReferenceIDAt(0); }
		}


		/// <summary>
		/// Appends element ReferenceID
		/// </summary>
		/// <param name="newValue">ReferenceID</param>
		internal void AddReferenceID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			// A null SchemaString is skipped without any error, so AddReferenceID can leave
			// ReferenceIDCount unchanged. Callers that count on one more element afterwards must
			// check IsNull first.
			if (!newValue.IsNull()) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", newValue.ToString()); }
		}

		/// <summary>
		/// Inserts element ReferenceID
		/// </summary>
		/// <param name="newValue">ReferenceID element</param>
		/// <param name="index">position</param>
		internal void InsertReferenceIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// As with AddReferenceID, a null value leaves the document untouched. The existing
			// element at index keeps its position.
			if (!newValue.IsNull()) { InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString()); }
		}

		/// <summary>
		/// Replaces element ReferenceID
		/// </summary>
		/// <param name="newValue">ReferenceID element</param>
		/// <param name="index">position</param>
		internal void ReplaceReferenceIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// Replace writes newValue.ToString() as the new text and has no IsNull check, unlike
			// AddReferenceID and InsertReferenceIDAt.
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "ReferenceID", index, newValue.ToString());
		}


		/// <summary>Min Occurance</summary>
		internal static int CommentIDMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int CommentIDMaxCount { get { return int.MaxValue; } }

		/// <summary>Number of Occurances</summary>
		internal int CommentIDCount {
			get {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
			}
		}

		/// <summary>Free form text comments or interpretations of the content above
		/// CommentID is repeatable</summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString CommentID {
			get {
				return GetCommentIDAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of CommentID elements
		/// </summary>
		/// <returns>int - min number CommentID elements</returns>
		internal static int GetCommentIDMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of CommentID elements
		/// </summary>
		/// <returns>int - max number CommentID elements</returns>
		internal static int GetCommentIDMaxCount()
		{
			return int.MaxValue;
		}


		/// <summary>
		/// Gets current number of CommentID elements
		/// </summary>
		/// <returns>int - number of CommentID elements</returns>
		internal int GetCommentIDCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		/// <summary>
		/// Test for existence of CommentID element
		/// </summary>
		/// <returns>bool - true if CommentID exists</returns>
		internal bool HasCommentID()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}


		/// <summary>
		/// Factory method for creating a new CommentID
		/// </summary>
		/// <remarks>The new CommentID is not automatically added to the XML document. To add
		/// the new CommentID use the AddCommentID method.
		/// </remarks>
		/// <returns></returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString NewCommentID()
		{
			// An empty SchemaString not tied to the document. It must be passed to AddCommentID to
			// create an element.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString();
		}

		/// <summary>
		/// Gets CommentID at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>SchemaString - element at index</returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentIDAt(int index)
		{
			// Returns a detached copy of the CommentID text. Edits to the result are not written
			// back to the document.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index)));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingCommentIDCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedCommentIDCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentIDValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// Builds the value from the node's InnerText, so the cursor must point at a CommentID
			// element.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaString(curNode.InnerText);
		}

		///<summary>
		///Gets first occurrence of CommentID
		///</summary>
		/// <returns>CommentID</returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString GetCommentID()
		{
		 	return GetCommentIDAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemoveCommentIDAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index);
		}


		/// <summary>
		/// Removes all elements CommentID
		/// </summary>
		internal void RemoveCommentID()
		{
			// Clears every CommentID one at a time from the front.
			while (HasCommentID()) { RemoveCommentIDAt(0); }
		}


		/// <summary>
		/// Appends element CommentID
		/// </summary>
		/// <param name="newValue">CommentID</param>
		internal void AddCommentID(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue)
		{
			// A null SchemaString appends nothing, so CommentIDCount stays the same.
			if (!newValue.IsNull()) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", newValue.ToString()); }
		}

		/// <summary>
		/// Inserts element CommentID
		/// </summary>
		/// <param name="newValue">CommentID element</param>
		/// <param name="index">position</param>
		internal void InsertCommentIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// A null value inserts nothing, and the index is then ignored.
			if (!newValue.IsNull()) { InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString()); }
		}

		/// <summary>
		/// Replaces element CommentID
		/// </summary>
		/// <param name="newValue">CommentID element</param>
		/// <param name="index">position</param>
		internal void ReplaceCommentIDAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaString newValue, int index)
		{
			// There is no IsNull guard here. The text written is whatever newValue.ToString()
			// yields.
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "CommentID", index, newValue.ToString());
		}


		/// <summary>Min Occurance</summary>
		internal static int SignatureMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int SignatureMaxCount { get { return int.MaxValue; } }

		/// <summary>Number of Occurances</summary>
		internal int SignatureCount {
			get {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
			}
		}

		/// <summary>Signature is repeatable</summary>
		internal SignatureType2 Signature {
			get {
				return GetSignatureAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of Signature elements
		/// </summary>
		/// <returns>int - min number Signature elements</returns>
		internal static int GetSignatureMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of Signature elements
		/// </summary>
		/// <returns>int - max number Signature elements</returns>
		internal static int GetSignatureMaxCount()
		{
			return int.MaxValue;
		}


		/// <summary>
		/// Gets current number of Signature elements
		/// </summary>
		/// <returns>int - number of Signature elements</returns>
		internal int GetSignatureCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		/// <summary>
		/// Test for existence of Signature element
		/// </summary>
		/// <returns>bool - true if Signature exists</returns>
		internal bool HasSignature()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}


		/// <summary>
		/// Factory method for creating a new Signature
		/// </summary>
		/// <remarks>The new Signature is not automatically added to the XML document. To add
		/// the new Signature use the AddSignature method.
		/// </remarks>
		/// <returns></returns>
		internal SignatureType2 NewSignature()
		{
			// Creates a detached Signature element, wrapped as SignatureType2.
			return new SignatureType2((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("Signature", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Gets Signature at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>SignatureType2 - element at index</returns>
		internal SignatureType2 GetSignatureAt(int index)
		{
			return new SignatureType2(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", index));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingSignatureCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedSignatureCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal SignatureType2 GetSignatureValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// Wraps the cursor node as SignatureType2 without checking its name.
			return new SignatureType2(curNode);
		}

		///<summary>
		///Gets first occurrence of Signature
		///</summary>
		/// <returns>Signature</returns>
		internal SignatureType2 GetSignature()
		{
		 	return GetSignatureAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemoveSignatureAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "Signature", index);
		}


		/// <summary>
		/// Removes all elements Signature
		/// </summary>
		internal void RemoveSignature()
		{
			// Clears every Signature one at a time from the front.
			while (HasSignature()) { RemoveSignatureAt(0); }
		}


		/// <summary>
		/// Appends element Signature
		/// </summary>
		/// <param name="newValue">Signature</param>
		internal void AddSignature(SignatureType2 newValue)
		{
			// Appends a Signature with no upper limit.
			AppendDomElement("urn:astm-org:CCR", "Signature", newValue);
		}

		/// <summary>
		/// Inserts element Signature
		/// </summary>
		/// <param name="newValue">Signature element</param>
		/// <param name="index">position</param>
		internal void InsertSignatureAt(SignatureType2 newValue, int index)
		{
			InsertDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}

		/// <summary>
		/// Replaces element Signature
		/// </summary>
		/// <param name="newValue">Signature element</param>
		/// <param name="index">position</param>
		internal void ReplaceSignatureAt(SignatureType2 newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "Signature", index, newValue);
		}


		/// <summary>Min Occurance</summary>
		internal static int IndicationSequencePositionMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int IndicationSequencePositionMaxCount { get { return 1; } }

		/// <summary>Number of Occurances</summary>
		internal int IndicationSequencePositionCount {
			get {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition");
			}
		}

		/// <summary>Specifies the schedule (typically the dispense schedule) for this medication</summary>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong IndicationSequencePosition {
			get {
				return GetIndicationSequencePositionAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of IndicationSequencePosition elements
		/// </summary>
		/// <returns>int - min number IndicationSequencePosition elements</returns>
		internal static int GetIndicationSequencePositionMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of IndicationSequencePosition elements
		/// </summary>
		/// <returns>int - max number IndicationSequencePosition elements</returns>
		internal static int GetIndicationSequencePositionMaxCount()
		{
			return 1;
		}


		/// <summary>
		/// Gets current number of IndicationSequencePosition elements
		/// </summary>
		/// <returns>int - number of IndicationSequencePosition elements</returns>
		internal int GetIndicationSequencePositionCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition");
		}

		/// <summary>
		/// Test for existence of IndicationSequencePosition element
		/// </summary>
		/// <returns>bool - true if IndicationSequencePosition exists</returns>
		internal bool HasIndicationSequencePosition()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition");
		}


		/// <summary>
		/// Factory method for creating a new IndicationSequencePosition
		/// </summary>
		/// <remarks>The new IndicationSequencePosition is not automatically added to the XML document. To add
		/// the new IndicationSequencePosition use the AddIndicationSequencePosition method.
		/// </remarks>
		/// <returns></returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong NewIndicationSequencePosition()
		{
			// An empty SchemaLong not tied to the document. The value is written only through
			// AddIndicationSequencePosition.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong();
		}

		/// <summary>
		/// Gets IndicationSequencePosition at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>SchemaLong - element at index</returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong GetIndicationSequencePositionAt(int index)
		{
			// The element text is parsed into a SchemaLong copy. Changing the returned value does
			// not update the document.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.GetDomNodeValue(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition", index)));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingIndicationSequencePositionCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedIndicationSequencePositionCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong GetIndicationSequencePositionValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// Parses InnerText into a SchemaLong. The cursor must be an IndicationSequencePosition
			// element taken from the cursor methods.
			return new GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong(curNode.InnerText);
		}

		///<summary>
		///Gets first occurrence of IndicationSequencePosition
		///</summary>
		/// <returns>IndicationSequencePosition</returns>
		internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong GetIndicationSequencePosition()
		{
		 	return GetIndicationSequencePositionAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemoveIndicationSequencePositionAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition", index);
		}


		/// <summary>
		/// Removes element IndicationSequencePosition
		/// </summary>
		internal void RemoveIndicationSequencePosition()
		{
			// This removes only the element at index 0, unlike the repeatable children, which loop
			// until none are left. That is enough while the max count stays 1.
			RemoveIndicationSequencePositionAt(0);
		}


		/// <summary>
		/// Appends element IndicationSequencePosition
		/// </summary>
		/// <param name="newValue">IndicationSequencePosition</param>
		internal void AddIndicationSequencePosition(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue)
		{
			// A null SchemaLong appends nothing. Because of this and the max count of 1, a caller
			// adding a position should check HasIndicationSequencePosition first; nothing here
			// stops a second element being appended.
			if (!newValue.IsNull()) { AppendDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition", newValue.ToString()); }
		}

		/// <summary>
		/// Inserts element IndicationSequencePosition
		/// </summary>
		/// <param name="newValue">IndicationSequencePosition element</param>
		/// <param name="index">position</param>
		internal void InsertIndicationSequencePositionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue, int index)
		{
			// A null value inserts nothing. No check is made against the max count of 1.
			if (!newValue.IsNull()) { InsertDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition", index, newValue.ToString()); }
		}

		/// <summary>
		/// Replaces element IndicationSequencePosition
		/// </summary>
		/// <param name="newValue">IndicationSequencePosition element</param>
		/// <param name="index">position</param>
		internal void ReplaceIndicationSequencePositionAt(GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong newValue, int index)
		{
			// Writes newValue.ToString() as the element text with no IsNull check.
			ReplaceDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "IndicationSequencePosition", index, newValue.ToString());
		}


		/// <summary>Min Occurance</summary>
		internal static int MultipleIndicationModifierMinCount { get { return 0; } }
		/// <summary>Max Occurance</summary>
		internal static int MultipleIndicationModifierMaxCount { get { return 1; } }

		/// <summary>Number of Occurances</summary>
		internal int MultipleIndicationModifierCount {
			get {
				return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleIndicationModifier");
			}
		}

		/// <summary>Used to indicate any modifiers (e.g., Only for use during football season)that may apply to the indication for use</summary>
		internal CodedDescriptionType MultipleIndicationModifier {
			get {
				return GetMultipleIndicationModifierAt(0);
			}
		}

		/// <summary>
		/// Gets minimum number of MultipleIndicationModifier elements
		/// </summary>
		/// <returns>int - min number MultipleIndicationModifier elements</returns>
		internal static int GetMultipleIndicationModifierMinCount()
		{
			return 0;
		}

		/// <summary>
		/// Gets maximum number of MultipleIndicationModifier elements
		/// </summary>
		/// <returns>int - max number MultipleIndicationModifier elements</returns>
		internal static int GetMultipleIndicationModifierMaxCount()
		{
			return 1;
		}


		/// <summary>
		/// Gets current number of MultipleIndicationModifier elements
		/// </summary>
		/// <returns>int - number of MultipleIndicationModifier elements</returns>
		internal int GetMultipleIndicationModifierCount()
		{
			return DomChildCount(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleIndicationModifier");
		}

		/// <summary>
		/// Test for existence of MultipleIndicationModifier element
		/// </summary>
		/// <returns>bool - true if MultipleIndicationModifier exists</returns>
		internal bool HasMultipleIndicationModifier()
		{
			return HasDomChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleIndicationModifier");
		}


		/// <summary>
		/// Factory method for creating a new MultipleIndicationModifier
		/// </summary>
		/// <remarks>The new MultipleIndicationModifier is not automatically added to the XML document. To add
		/// the new MultipleIndicationModifier use the AddMultipleIndicationModifier method.
		/// </remarks>
		/// <returns></returns>
		internal CodedDescriptionType NewMultipleIndicationModifier()
		{
			// Creates a detached MultipleIndicationModifier element.
			return new CodedDescriptionType((System.Xml.XmlNode)domNode.OwnerDocument.CreateElement("MultipleIndicationModifier", "urn:astm-org:CCR"));
		}

		/// <summary>
		/// Gets MultipleIndicationModifier at specified index
		/// </summary>
		/// <param name="index"></param>
		/// <returns>CodedDescriptionType - element at index</returns>
		internal CodedDescriptionType GetMultipleIndicationModifierAt(int index)
		{
			return new CodedDescriptionType(GetDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleIndicationModifier", index));
		}

		/// <summary>
		/// Gets starting value to enumerate values.
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <returns>cursor value of first element.</returns>
		internal System.Xml.XmlNode GetStartingMultipleIndicationModifierCursor()
		{
			return GetDomFirstChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleIndicationModifier");
		}

		/// <summary>
		/// Advances position to next value (element). Enumeration is complete if null.
		/// Mimicks XmlReader-like functionality
		/// <para>May return null if no more elements are available.</para>
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>cursor value of next element or null</returns>
		/// <exception cref="XmlException"></exception>
		internal System.Xml.XmlNode GetAdvancedMultipleIndicationModifierCursor(System.Xml.XmlNode curNode)
		{
			return GetDomNextChild(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleIndicationModifier", curNode);
		}

		/// <summary>
		/// Gets value at cursor
		/// Mimicks XmlReader-like functionality
		/// </summary>
		/// <param name="curNode"></param>
		/// <returns>collection value at cursor</returns>
		/// <exception cref="XmlException"></exception>
		internal CodedDescriptionType GetMultipleIndicationModifierValueAtCursor(System.Xml.XmlNode curNode)
		{
			if (curNode == null) { throw new System.Xml.XmlException("Out of range"); }
			// Wraps the cursor node as CodedDescriptionType without checking its name.
			return new CodedDescriptionType(curNode);
		}

		///<summary>
		///Gets first occurrence of MultipleIndicationModifier
		///</summary>
		/// <returns>MultipleIndicationModifier</returns>
		internal CodedDescriptionType GetMultipleIndicationModifier()
		{
		 	return GetMultipleIndicationModifierAt(0);
		}

		/// <summary>
		/// Remove element at index
		/// </summary>
		/// <param name="index"></param>
		internal void RemoveMultipleIndicationModifierAt(int index)
		{
			RemoveDomChildAt(GalraNo.Hie.Discrete.Parsing.Utils.Xml.Node.NodeType.Element, "urn:astm-org:CCR", "MultipleIndicationModifier", index);
		}


		/// <summary>
		/// Removes element MultipleIndicationModifier
		/// </summary>
		internal void RemoveMultipleIndicationModifier()
		{
			// Removes only index 0, which matches a max count of 1. Any extra
			// MultipleIndicationModifier elements are left in place.
			RemoveMultipleIndicationModifierAt(0);
		}


		/// <summary>
		/// Appends element MultipleIndicationModifier
		/// </summary>
		/// <param name="newValue">MultipleIndicationModifier</param>
		internal void AddMultipleIndicationModifier(CodedDescriptionType newValue)
		{
			// Nothing here checks the max count of 1. Test HasMultipleIndicationModifier before
			// appending.
			AppendDomElement("urn:astm-org:CCR", "MultipleIndicationModifier", newValue);
		}

		/// <summary>
		/// Inserts element MultipleIndicationModifier
		/// </summary>
		/// <param name="newValue">MultipleIndicationModifier element</param>
		/// <param name="index">position</param>
		internal void InsertMultipleIndicationModifierAt(CodedDescriptionType newValue, int index)
		{
			// Inserts at index among the MultipleIndicationModifier children, with no max-count
			// check.
			InsertDomElementAt("urn:astm-org:CCR", "MultipleIndicationModifier", index, newValue);
		}

		/// <summary>
		/// Replaces element MultipleIndicationModifier
		/// </summary>
		/// <param name="newValue">MultipleIndicationModifier element</param>
		/// <param name="index">position</param>
		internal void ReplaceMultipleIndicationModifierAt(CodedDescriptionType newValue, int index)
		{
			ReplaceDomElementAt("urn:astm-org:CCR", "MultipleIndicationModifier", index, newValue);
		}


		/// <summary>
		/// Specifies that the medication or treatment is on a PRN basis
		/// </summary>
		internal class PRNFlagCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Set only through Parent by SetCollectionParents. Until then it is null, and an
			/// enumerator built from it would fail on first use.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PRNFlagEnumerator GetEnumerator()
			{
				// Each call returns a fresh enumerator starting before the first element, so
				// separate foreach loops do not share a position.
				return new PRNFlagEnumerator(parent);
			}
		}


		/// <summary>
		/// Specifies that the medication or treatment is on a PRN basis
		/// </summary>
		internal class PRNFlagEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal PRNFlagEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				// Starts at -1 so that the first MoveNext moves to index 0, as IEnumerator
				// expects.
				nIndex = -1;
			}

			/// <summary>Specifies that the medication or treatment is on a PRN basis</summary>
			internal CodedDescriptionType Current
			{
				// Reads the live element at nIndex. If the parent's children change during the
				// walk, later items shift with them.
				get { return (parent.GetPRNFlagAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Compares against the live count each step. For example, with one PRNFlag, the
				// first call moves to 0 and returns true, and the second moves to 1 and returns
				// false.
				return (nIndex < parent.PRNFlagCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Description for coded or clinical-language descriptions of the indications motivating the treatment
		/// Description is repeatable
		/// </summary>
		internal class DescriptionCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal DescriptionEnumerator GetEnumerator()
			{
				return new DescriptionEnumerator(parent);
			}
		}


		/// <summary>
		/// Description for coded or clinical-language descriptions of the indications motivating the treatment
		/// Description is repeatable
		/// </summary>
		internal class DescriptionEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal DescriptionEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>Description for coded or clinical-language descriptions of the indications motivating the treatment
			/// Description is repeatable</summary>
			internal CodedDescriptionType Current
			{
				// Returns the Description at the current index. Removing Description elements
				// during the walk shifts the later ones down.
				get { return (parent.GetDescriptionAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// The count is re-read on each step, so Description elements added during the walk
				// are visited too.
				return (nIndex < parent.DescriptionCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Wrapper element for information on a problem that motivates a given indication
		/// Problem is repeatable
		/// </summary>
		internal class ProblemCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ProblemEnumerator GetEnumerator()
			{
				return new ProblemEnumerator(parent);
			}
		}


		/// <summary>
		/// Wrapper element for information on a problem that motivates a given indication
		/// Problem is repeatable
		/// </summary>
		internal class ProblemEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal ProblemEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>Wrapper element for information on a problem that motivates a given indication
			/// Problem is repeatable</summary>
			internal ProblemType Current
			{
				// Live lookup by index among the Problem children.
				get { return (parent.GetProblemAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops when nIndex reaches the live ProblemCount. With zero problems, the first
				// call returns false.
				return (nIndex < parent.ProblemCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Physiological Parameter that motivates the indication
		/// PhysiologicalParameter is repeatable
		/// </summary>
		internal class PhysiologicalParameterCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal PhysiologicalParameterEnumerator GetEnumerator()
			{
				return new PhysiologicalParameterEnumerator(parent);
			}
		}


		/// <summary>
		/// Physiological Parameter that motivates the indication
		/// PhysiologicalParameter is repeatable
		/// </summary>
		internal class PhysiologicalParameterEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal PhysiologicalParameterEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>Physiological Parameter that motivates the indication
			/// PhysiologicalParameter is repeatable</summary>
			internal PhysiologicalParameterType Current
			{
				get { return (parent.GetPhysiologicalParameterAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live PhysiologicalParameterCount.
				return (nIndex < parent.PhysiologicalParameterCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Source is repeatable
		/// </summary>
		internal class SourceCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SourceEnumerator GetEnumerator()
			{
				return new SourceEnumerator(parent);
			}
		}


		/// <summary>
		/// Source is repeatable
		/// </summary>
		internal class SourceEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal SourceEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>Source is repeatable</summary>
			internal SourceType Current
			{
				get { return (parent.GetSourceAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live SourceCount. On a document that meets the min count of 1, the
				// first call returns true.
				return (nIndex < parent.SourceCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Internal link (i.e., internal reference) to other content in the CCR pointing to content that further defines the indication
		/// </summary>
		internal class InternalCCRLinkCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal InternalCCRLinkEnumerator GetEnumerator()
			{
				return new InternalCCRLinkEnumerator(parent);
			}
		}


		/// <summary>
		/// Internal link (i.e., internal reference) to other content in the CCR pointing to content that further defines the indication
		/// </summary>
		internal class InternalCCRLinkEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal InternalCCRLinkEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>Internal link (i.e., internal reference) to other content in the CCR pointing to content that further defines the indication</summary>
			internal InternalCCRLinkType Current
			{
				get { return (parent.GetInternalCCRLinkAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live InternalCCRLinkCount.
				return (nIndex < parent.InternalCCRLinkCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// External reference (e.g., to content outside of the CCR)
		/// ReferenceID is repeatable
		/// </summary>
		internal class ReferenceIDCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal ReferenceIDEnumerator GetEnumerator()
			{
				return new ReferenceIDEnumerator(parent);
			}
		}


		/// <summary>
		/// External reference (e.g., to content outside of the CCR)
		/// ReferenceID is repeatable
		/// </summary>
		internal class ReferenceIDEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal ReferenceIDEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>External reference (e.g., to content outside of the CCR)
			/// ReferenceID is repeatable</summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				// Each item is a detached text copy read through GetReferenceIDAt. Changing it
				// does not touch the document.
				get { return (parent.GetReferenceIDAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live ReferenceIDCount.
				return (nIndex < parent.ReferenceIDCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Free form text comments or interpretations of the content above
		/// CommentID is repeatable
		/// </summary>
		internal class CommentIDCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal CommentIDEnumerator GetEnumerator()
			{
				return new CommentIDEnumerator(parent);
			}
		}


		/// <summary>
		/// Free form text comments or interpretations of the content above
		/// CommentID is repeatable
		/// </summary>
		internal class CommentIDEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal CommentIDEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>Free form text comments or interpretations of the content above
			/// CommentID is repeatable</summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaString Current
			{
				// Each item is a detached text copy of a CommentID.
				get { return (parent.GetCommentIDAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live CommentIDCount.
				return (nIndex < parent.CommentIDCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Signature is repeatable
		/// </summary>
		internal class SignatureCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal SignatureEnumerator GetEnumerator()
			{
				return new SignatureEnumerator(parent);
			}
		}


		/// <summary>
		/// Signature is repeatable
		/// </summary>
		internal class SignatureEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal SignatureEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>Signature is repeatable</summary>
			internal SignatureType2 Current
			{
				get { return (parent.GetSignatureAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live SignatureCount.
				return (nIndex < parent.SignatureCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Specifies the schedule (typically the dispense schedule) for this medication
		/// </summary>
		internal class IndicationSequencePositionCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal IndicationSequencePositionEnumerator GetEnumerator()
			{
				return new IndicationSequencePositionEnumerator(parent);
			}
		}


		/// <summary>
		/// Specifies the schedule (typically the dispense schedule) for this medication
		/// </summary>
		internal class IndicationSequencePositionEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal IndicationSequencePositionEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>Specifies the schedule (typically the dispense schedule) for this medication</summary>
			internal GalraNo.Hie.Discrete.Parsing.Utils.SchemaLong Current
			{
				// Each item is a parsed SchemaLong copy, not a live view of the element.
				get { return (parent.GetIndicationSequencePositionAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// With the max count of 1, this yields at most one item on a conforming document.
				return (nIndex < parent.IndicationSequencePositionCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

		/// <summary>
		/// Used to indicate any modifiers (e.g., Only for use during football season)that may apply to the indication for use
		/// </summary>
		internal class MultipleIndicationModifierCollection : System.Collections.IEnumerable
		{
			/// <summary>
			/// Null until SetCollectionParents runs.
			/// </summary>
			private Types.CCR20051109.IndicationType parent;

			internal Types.CCR20051109.IndicationType Parent
			{
				set { parent = value; }
			}

			System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
			{
				return GetEnumerator();
			}

			internal MultipleIndicationModifierEnumerator GetEnumerator()
			{
				return new MultipleIndicationModifierEnumerator(parent);
			}
		}


		/// <summary>
		/// Used to indicate any modifiers (e.g., Only for use during football season)that may apply to the indication for use
		/// </summary>
		internal class MultipleIndicationModifierEnumerator : System.Collections.IEnumerator
		{
			private readonly Types.CCR20051109.IndicationType parent;
			private int nIndex;

			internal MultipleIndicationModifierEnumerator(Types.CCR20051109.IndicationType par)
			{
				parent = par;
				nIndex = -1;
			}

			/// <summary>Used to indicate any modifiers (e.g., Only for use during football season)that may apply to the indication for use</summary>
			internal CodedDescriptionType Current
			{
				get { return (parent.GetMultipleIndicationModifierAt(nIndex)); }
			}

			public void Reset()
			{
				nIndex = -1;
			}

			public bool MoveNext()
			{
				nIndex++;
				// Stops at the live MultipleIndicationModifierCount, which is at most 1 on a
				// conforming document.
				return (nIndex < parent.MultipleIndicationModifierCount);
			}

			object System.Collections.IEnumerator.Current
			{
				get { return (Current); }
			}
		}

	}
}
#pragma warning restore 1591
